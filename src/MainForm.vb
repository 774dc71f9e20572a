' Builds the game's main window, loads its art and starts a fresh game. The designer part lays out
' a menu bar, a row of small picture boxes and eight timers. On load the form detects the platform
' and reads every sprite from embedded resources. It then resets all state through NewGame, calls
' LoadGame, and offers the registration dialog. NewGame writes shared state on Con, Objects and
' the hero, and it must run before the game timers are running, because it is the code that
' enables them.
Imports System.IO
Imports System.Xml.Serialization

Partial Public Class MainForm
    Inherits System.Windows.Forms.Form
    Private Sub InitializeComponent()
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(MainForm))
        Me.PictureBox1 = New System.Windows.Forms.PictureBox
        Me.PictureBox2 = New System.Windows.Forms.PictureBox
        Me.MainMenu1 = New System.Windows.Forms.MainMenu
        Me.MenuItem1 = New System.Windows.Forms.MenuItem
        Me.MenuItem2 = New System.Windows.Forms.MenuItem
        Me.MenuItem3 = New System.Windows.Forms.MenuItem
        Me.MenuItem4 = New System.Windows.Forms.MenuItem
        Me.MenuItem6 = New System.Windows.Forms.MenuItem
        Me.MenuItem7 = New System.Windows.Forms.MenuItem
        Me.MenuItem8 = New System.Windows.Forms.MenuItem
        Me.MenuItem9 = New System.Windows.Forms.MenuItem
        Me.MenuItem10 = New System.Windows.Forms.MenuItem
        Me.MenuItem24 = New System.Windows.Forms.MenuItem
        Me.MenuItem25 = New System.Windows.Forms.MenuItem
        Me.MenuItem11 = New System.Windows.Forms.MenuItem
        Me.MenuItem12 = New System.Windows.Forms.MenuItem
        Me.MenuItem13 = New System.Windows.Forms.MenuItem
        Me.MenuItem14 = New System.Windows.Forms.MenuItem
        Me.MenuItem15 = New System.Windows.Forms.MenuItem
        Me.MenuItem16 = New System.Windows.Forms.MenuItem
        Me.MenuItem17 = New System.Windows.Forms.MenuItem
        Me.MenuItem19 = New System.Windows.Forms.MenuItem
        Me.MenuItem18 = New System.Windows.Forms.MenuItem
        Me.CharTimer = New System.Windows.Forms.Timer
        Me.Timer1 = New System.Windows.Forms.Timer
        Me.Timer2 = New System.Windows.Forms.Timer
        Me.MoveTimer = New System.Windows.Forms.Timer
        Me.PictureBox3 = New System.Windows.Forms.PictureBox
        Me.PictureBox4 = New System.Windows.Forms.PictureBox
        Me.PictureBox5 = New System.Windows.Forms.PictureBox
        Me.PictureBox6 = New System.Windows.Forms.PictureBox
        Me.PictureBox7 = New System.Windows.Forms.PictureBox
        Me.PictureBox8 = New System.Windows.Forms.PictureBox
        Me.HeroMoveTimer = New System.Windows.Forms.Timer
        Me.MessageTimer = New System.Windows.Forms.Timer
        Me.FireTimer = New System.Windows.Forms.Timer
        Me.RegTimer = New System.Windows.Forms.Timer
        '
        'PictureBox1
        '
        Me.PictureBox1.Location = New System.Drawing.Point(0, 24)
        Me.PictureBox1.Size = New System.Drawing.Size(636, 156)
        '
        'PictureBox2
        '
        Me.PictureBox2.Image = CType(resources.GetObject("PictureBox2.Image"), System.Drawing.Image)
        Me.PictureBox2.Location = New System.Drawing.Point(164, 28)
        Me.PictureBox2.Size = New System.Drawing.Size(64, 64)
        '
        'MainMenu1
        '
        Me.MainMenu1.MenuItems.Add(Me.MenuItem1)
        Me.MainMenu1.MenuItems.Add(Me.MenuItem10)
        Me.MainMenu1.MenuItems.Add(Me.MenuItem15)
        '
        'MenuItem1
        '
        Me.MenuItem1.MenuItems.Add(Me.MenuItem2)
        Me.MenuItem1.MenuItems.Add(Me.MenuItem3)
        Me.MenuItem1.MenuItems.Add(Me.MenuItem4)
        Me.MenuItem1.MenuItems.Add(Me.MenuItem6)
        Me.MenuItem1.MenuItems.Add(Me.MenuItem7)
        Me.MenuItem1.MenuItems.Add(Me.MenuItem8)
        Me.MenuItem1.MenuItems.Add(Me.MenuItem9)
        Me.MenuItem1.Text = "File"
        '
        'MenuItem2
        '
        Me.MenuItem2.Text = "New game"
        '
        'MenuItem3
        '
        Me.MenuItem3.Text = "-"
        '
        'MenuItem4
        '
        Me.MenuItem4.Text = "Restore game"
        '
        'MenuItem6
        '
        Me.MenuItem6.Text = "-"
        '
        'MenuItem7
        '
        Me.MenuItem7.Text = "Preferences"
        '
        'MenuItem8
        '
        Me.MenuItem8.Text = "-"
        '
        'MenuItem9
        '
        Me.MenuItem9.Text = "Exit"
        '
        'MenuItem10
        '
        Me.MenuItem10.MenuItems.Add(Me.MenuItem24)
        Me.MenuItem10.MenuItems.Add(Me.MenuItem25)
        Me.MenuItem10.MenuItems.Add(Me.MenuItem11)
        Me.MenuItem10.MenuItems.Add(Me.MenuItem12)
        Me.MenuItem10.MenuItems.Add(Me.MenuItem13)
        Me.MenuItem10.MenuItems.Add(Me.MenuItem14)
        Me.MenuItem10.Text = "View"
        '
        'MenuItem24
        '
        Me.MenuItem24.Text = "Find hero"
        '
        'MenuItem25
        '
        Me.MenuItem25.Text = "-"
        '
        'MenuItem11
        '
        Me.MenuItem11.Text = "Info"
        '
        'MenuItem12
        '
        Me.MenuItem12.Text = "Inventory"
        '
        'MenuItem13
        '
        Me.MenuItem13.Text = "Quest"
        '
        'MenuItem14
        '
        Me.MenuItem14.Text = "History"
        '
        'MenuItem15
        '
        Me.MenuItem15.MenuItems.Add(Me.MenuItem16)
        Me.MenuItem15.MenuItems.Add(Me.MenuItem17)
        Me.MenuItem15.MenuItems.Add(Me.MenuItem19)
        Me.MenuItem15.MenuItems.Add(Me.MenuItem18)
        Me.MenuItem15.Text = "Help"
        '
        'MenuItem16
        '
        Me.MenuItem16.Text = "Help"
        '
        'MenuItem17
        '
        Me.MenuItem17.Text = "About"
        '
        'MenuItem19
        '
        Me.MenuItem19.Text = "-"
        '
        'MenuItem18
        '
        Me.MenuItem18.Text = "Register"
        '
        'CharTimer
        '
        Me.CharTimer.Interval = 450
        '
        'Timer1
        '
        Me.Timer1.Interval = 10000
        '
        'Timer2
        '
        Me.Timer2.Interval = 2000
        '
        'MoveTimer
        '
        Me.MoveTimer.Interval = 1
        '
        'PictureBox3
        '
        Me.PictureBox3.Image = CType(resources.GetObject("PictureBox3.Image"), System.Drawing.Image)
        Me.PictureBox3.Location = New System.Drawing.Point(136, 164)
        Me.PictureBox3.Size = New System.Drawing.Size(16, 16)
        '
        'PictureBox4
        '
        Me.PictureBox4.Image = CType(resources.GetObject("PictureBox4.Image"), System.Drawing.Image)
        Me.PictureBox4.Location = New System.Drawing.Point(152, 164)
        Me.PictureBox4.Size = New System.Drawing.Size(16, 16)
        '
        'PictureBox5
        '
        Me.PictureBox5.Image = CType(resources.GetObject("PictureBox5.Image"), System.Drawing.Image)
        Me.PictureBox5.Location = New System.Drawing.Point(168, 164)
        Me.PictureBox5.Size = New System.Drawing.Size(16, 16)
        '
        'PictureBox6
        '
        Me.PictureBox6.Image = CType(resources.GetObject("PictureBox6.Image"), System.Drawing.Image)
        Me.PictureBox6.Location = New System.Drawing.Point(184, 164)
        Me.PictureBox6.Size = New System.Drawing.Size(16, 16)
        '
        'PictureBox7
        '
        Me.PictureBox7.Image = CType(resources.GetObject("PictureBox7.Image"), System.Drawing.Image)
        Me.PictureBox7.Location = New System.Drawing.Point(200, 164)
        Me.PictureBox7.Size = New System.Drawing.Size(16, 16)
        '
        'PictureBox8
        '
        Me.PictureBox8.Image = CType(resources.GetObject("PictureBox8.Image"), System.Drawing.Image)
        Me.PictureBox8.Location = New System.Drawing.Point(216, 164)
        Me.PictureBox8.Size = New System.Drawing.Size(16, 16)
        '
        'HeroMoveTimer
        '
        Me.HeroMoveTimer.Interval = 225
        '
        'MessageTimer
        '
        Me.MessageTimer.Interval = 3000
        '
        'FireTimer
        '
        Me.FireTimer.Interval = 2000
        '
        'RegTimer
        '
        Me.RegTimer.Interval = 120000
        '
        'MainForm
        '
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.Sizable
        Me.BackColor = System.Drawing.Color.Black
        Me.ClientSize = New System.Drawing.Size(232, 182)
        Me.Controls.Add(Me.PictureBox8)
        Me.Controls.Add(Me.PictureBox7)
        Me.Controls.Add(Me.PictureBox6)
        Me.Controls.Add(Me.PictureBox5)
        Me.Controls.Add(Me.PictureBox4)
        Me.Controls.Add(Me.PictureBox3)
        Me.Controls.Add(Me.PictureBox2)
        Me.Controls.Add(Me.PictureBox1)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Menu = Me.MainMenu1
        Me.Text = "MainForm"
        Me.WindowState = System.Windows.Forms.FormWindowState.Maximized

    End Sub
#Region "FORM REGION"
    ''' <summary>
    ''' Entry point: Application.Run shows the shared myMainForm instance and runs the message loop,
    ''' returning only when that form closes.
    ''' </summary>
    Shared Sub Main()
        Application.Run(myMainForm)
    End Sub

    ''' <summary>
    ''' Startup runs in a fixed order: platform flag, window title, color key, sprites, map
    ''' visibility, then game reset, load and registration. Images are in place before NewGame
    ''' switches the timers on.
    ''' </summary>
    Private Sub MainForm_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' The platform check is stored once in Con.WinCE, so other code can read the flag instead
        ' of testing the platform again.
        If isWinCE() Then
            Con.WinCE = True
        Else
            Con.WinCE = False
        End If
        Me.Text = Con.AppName
        ' The key range runs from white to white, so only pure white is keyed out wherever these
        ' attributes are applied when drawing.
        Con.m_mattr.SetColorKey(Color.White, Color.White)
        ' Each sprite comes from a manifest resource named "Attribute.<name>.bmp". If a name is
        ' not in the assembly, GetManifestResourceStream returns Nothing and the Bitmap
        ' constructor throws, which stops the rest of the load.
        Im_pill = New Bitmap(System.Reflection.Assembly.GetExecutingAssembly.GetManifestResourceStream("Attribute.pill.bmp"))
        Im_life = New Bitmap(System.Reflection.Assembly.GetExecutingAssembly.GetManifestResourceStream("Attribute.life.bmp"))
        Im_magic = New Bitmap(System.Reflection.Assembly.GetExecutingAssembly.GetManifestResourceStream("Attribute.magic.bmp"))
        Im_gold = New Bitmap(System.Reflection.Assembly.GetExecutingAssembly.GetManifestResourceStream("Attribute.gold.bmp"))
        Im_growth = New Bitmap(System.Reflection.Assembly.GetExecutingAssembly.GetManifestResourceStream("Attribute.growth.bmp"))
        Im_green = New Bitmap(System.Reflection.Assembly.GetExecutingAssembly.GetManifestResourceStream("Attribute.green.bmp"))
        Im_rock = New Bitmap(System.Reflection.Assembly.GetExecutingAssembly.GetManifestResourceStream("Attribute.rock.bmp"))
        Im_Back1 = New Bitmap(System.Reflection.Assembly.GetExecutingAssembly.GetManifestResourceStream("Attribute.back1.bmp"))
        Im_Back3 = New Bitmap(System.Reflection.Assembly.GetExecutingAssembly.GetManifestResourceStream("Attribute.back3.bmp"))
        Im_Back4 = New Bitmap(System.Reflection.Assembly.GetExecutingAssembly.GetManifestResourceStream("Attribute.back4.bmp"))
        Im_Back5 = New Bitmap(System.Reflection.Assembly.GetExecutingAssembly.GetManifestResourceStream("Attribute.back5.bmp"))
        Im_door = New Bitmap(System.Reflection.Assembly.GetExecutingAssembly.GetManifestResourceStream("Attribute.door.bmp"))
        Im_Back2 = New Bitmap(System.Reflection.Assembly.GetExecutingAssembly.GetManifestResourceStream("Attribute.back2.bmp"))
        Im_Cust = New Bitmap(System.Reflection.Assembly.GetExecutingAssembly.GetManifestResourceStream("Attribute.cust.bmp"))
        Im_wallv = New Bitmap(System.Reflection.Assembly.GetExecutingAssembly.GetManifestResourceStream("Attribute.wallv.bmp"))
        Im_wallg = New Bitmap(System.Reflection.Assembly.GetExecutingAssembly.GetManifestResourceStream("Attribute.wallg.bmp"))
        Im_wallc = New Bitmap(System.Reflection.Assembly.GetExecutingAssembly.GetManifestResourceStream("Attribute.wallc.bmp"))
        Im_heroright = New Bitmap(System.Reflection.Assembly.GetExecutingAssembly.GetManifestResourceStream("Attribute.heroright.bmp"))
        Im_heroleft = New Bitmap(System.Reflection.Assembly.GetExecutingAssembly.GetManifestResourceStream("Attribute.heroleft.bmp"))
        Im_heroup = New Bitmap(System.Reflection.Assembly.GetExecutingAssembly.GetManifestResourceStream("Attribute.heroup.bmp"))
        Im_herodown = New Bitmap(System.Reflection.Assembly.GetExecutingAssembly.GetManifestResourceStream("Attribute.herodown.bmp"))
        Im_dead = New Bitmap(System.Reflection.Assembly.GetExecutingAssembly.GetManifestResourceStream("Attribute.dead.bmp"))
        Im_ammo1 = New Bitmap(System.Reflection.Assembly.GetExecutingAssembly.GetManifestResourceStream("Attribute.ammo1.bmp"))
        Im_ammo2 = New Bitmap(System.Reflection.Assembly.GetExecutingAssembly.GetManifestResourceStream("Attribute.ammo2.bmp"))
        Im_ammo3 = New Bitmap(System.Reflection.Assembly.GetExecutingAssembly.GetManifestResourceStream("Attribute.ammo3.bmp"))
        Im_shield1 = New Bitmap(System.Reflection.Assembly.GetExecutingAssembly.GetManifestResourceStream("Attribute.shield1.bmp"))
        Im_magic1 = New Bitmap(System.Reflection.Assembly.GetExecutingAssembly.GetManifestResourceStream("Attribute.magic1.bmp"))
        Im_magic2 = New Bitmap(System.Reflection.Assembly.GetExecutingAssembly.GetManifestResourceStream("Attribute.magic2.bmp"))
        Im_magic3 = New Bitmap(System.Reflection.Assembly.GetExecutingAssembly.GetManifestResourceStream("Attribute.magic3.bmp"))
        Im_magic4 = New Bitmap(System.Reflection.Assembly.GetExecutingAssembly.GetManifestResourceStream("Attribute.magic4.bmp"))
        Im_bld1 = New Bitmap(System.Reflection.Assembly.GetExecutingAssembly.GetManifestResourceStream("Attribute.bld1.bmp"))
        Im_hole1 = New Bitmap(System.Reflection.Assembly.GetExecutingAssembly.GetManifestResourceStream("Attribute.hole1.bmp"))
        Im_hole2 = New Bitmap(System.Reflection.Assembly.GetExecutingAssembly.GetManifestResourceStream("Attribute.hole2.bmp"))
        Im_hole3 = New Bitmap(System.Reflection.Assembly.GetExecutingAssembly.GetManifestResourceStream("Attribute.hole3.bmp"))
        Im_quest = New Bitmap(System.Reflection.Assembly.GetExecutingAssembly.GetManifestResourceStream("Attribute.quest.bmp"))
        Im_pyrc = New Bitmap(System.Reflection.Assembly.GetExecutingAssembly.GetManifestResourceStream("Attribute.pyrc.bmp"))
        Im_pyrcc = New Bitmap(System.Reflection.Assembly.GetExecutingAssembly.GetManifestResourceStream("Attribute.pyrcc.bmp"))
        Im_pyrgb = New Bitmap(System.Reflection.Assembly.GetExecutingAssembly.GetManifestResourceStream("Attribute.pyrgb.bmp"))
        Im_pyrrb = New Bitmap(System.Reflection.Assembly.GetExecutingAssembly.GetManifestResourceStream("Attribute.pyrrb.bmp"))
        Im_pyrrt = New Bitmap(System.Reflection.Assembly.GetExecutingAssembly.GetManifestResourceStream("Attribute.pyrrt.bmp"))
        Im_pyrvl = New Bitmap(System.Reflection.Assembly.GetExecutingAssembly.GetManifestResourceStream("Attribute.pyrvl.bmp"))
        Im_pyrvr = New Bitmap(System.Reflection.Assembly.GetExecutingAssembly.GetManifestResourceStream("Attribute.pyrvr.bmp"))
        Im_inpyr = New Bitmap(System.Reflection.Assembly.GetExecutingAssembly.GetManifestResourceStream("Attribute.inpyr.bmp"))
        Im_wolfright = New Bitmap(System.Reflection.Assembly.GetExecutingAssembly.GetManifestResourceStream("Attribute.wolfright.bmp"))
        Im_wolfleft = New Bitmap(System.Reflection.Assembly.GetExecutingAssembly.GetManifestResourceStream("Attribute.wolfleft.bmp"))
        Im_wolfup = New Bitmap(System.Reflection.Assembly.GetExecutingAssembly.GetManifestResourceStream("Attribute.wolfup.bmp"))
        Im_wolfdown = New Bitmap(System.Reflection.Assembly.GetExecutingAssembly.GetManifestResourceStream("Attribute.wolfdown.bmp"))
        Im_ratright = New Bitmap(System.Reflection.Assembly.GetExecutingAssembly.GetManifestResourceStream("Attribute.ratright.bmp"))
        Im_ratleft = New Bitmap(System.Reflection.Assembly.GetExecutingAssembly.GetManifestResourceStream("Attribute.ratleft.bmp"))
        Im_ratup = New Bitmap(System.Reflection.Assembly.GetExecutingAssembly.GetManifestResourceStream("Attribute.ratup.bmp"))
        Im_ratdown = New Bitmap(System.Reflection.Assembly.GetExecutingAssembly.GetManifestResourceStream("Attribute.ratdown.bmp"))
        Im_turanright = New Bitmap(System.Reflection.Assembly.GetExecutingAssembly.GetManifestResourceStream("Attribute.turanright.bmp"))
        Im_turanleft = New Bitmap(System.Reflection.Assembly.GetExecutingAssembly.GetManifestResourceStream("Attribute.turanleft.bmp"))
        Im_turanup = New Bitmap(System.Reflection.Assembly.GetExecutingAssembly.GetManifestResourceStream("Attribute.turanup.bmp"))
        Im_turandown = New Bitmap(System.Reflection.Assembly.GetExecutingAssembly.GetManifestResourceStream("Attribute.turandown.bmp"))
        Im_snakeright = New Bitmap(System.Reflection.Assembly.GetExecutingAssembly.GetManifestResourceStream("Attribute.snakeright.bmp"))
        Im_snakeleft = New Bitmap(System.Reflection.Assembly.GetExecutingAssembly.GetManifestResourceStream("Attribute.snakeleft.bmp"))
        Im_snakeup = New Bitmap(System.Reflection.Assembly.GetExecutingAssembly.GetManifestResourceStream("Attribute.snakeup.bmp"))
        Im_snakedown = New Bitmap(System.Reflection.Assembly.GetExecutingAssembly.GetManifestResourceStream("Attribute.snakedown.bmp"))
        Im_magright = New Bitmap(System.Reflection.Assembly.GetExecutingAssembly.GetManifestResourceStream("Attribute.magright.bmp"))
        Im_magleft = New Bitmap(System.Reflection.Assembly.GetExecutingAssembly.GetManifestResourceStream("Attribute.magleft.bmp"))
        Im_magup = New Bitmap(System.Reflection.Assembly.GetExecutingAssembly.GetManifestResourceStream("Attribute.magup.bmp"))
        Im_magdown = New Bitmap(System.Reflection.Assembly.GetExecutingAssembly.GetManifestResourceStream("Attribute.magdown.bmp"))
        Im_home = New Bitmap(System.Reflection.Assembly.GetExecutingAssembly.GetManifestResourceStream("Attribute.home.bmp"))
        Im_shop = New Bitmap(System.Reflection.Assembly.GetExecutingAssembly.GetManifestResourceStream("Attribute.shop.bmp"))
        Im_stop = New Bitmap(System.Reflection.Assembly.GetExecutingAssembly.GetManifestResourceStream("Attribute.stop.bmp"))
        Im_hidden = New Bitmap(System.Reflection.Assembly.GetExecutingAssembly.GetManifestResourceStream("Attribute.hidden.bmp"))
        Im_wall = New Bitmap(System.Reflection.Assembly.GetExecutingAssembly.GetManifestResourceStream("Attribute.wall.bmp"))
        Im_teleport = New Bitmap(System.Reflection.Assembly.GetExecutingAssembly.GetManifestResourceStream("Attribute.teleport.bmp"))
        Im_dwall = New Bitmap(System.Reflection.Assembly.GetExecutingAssembly.GetManifestResourceStream("Attribute.dwall.bmp"))
        Im_dwall2 = New Bitmap(System.Reflection.Assembly.GetExecutingAssembly.GetManifestResourceStream("Attribute.dwall2.bmp"))
        Im_dstone = New Bitmap(System.Reflection.Assembly.GetExecutingAssembly.GetManifestResourceStream("Attribute.dstone.bmp"))
        Im_dtorch = New Bitmap(System.Reflection.Assembly.GetExecutingAssembly.GetManifestResourceStream("Attribute.dtorch.bmp"))
        Im_dring = New Bitmap(System.Reflection.Assembly.GetExecutingAssembly.GetManifestResourceStream("Attribute.dring.bmp"))
        Im_stair = New Bitmap(System.Reflection.Assembly.GetExecutingAssembly.GetManifestResourceStream("Attribute.stair.bmp"))
        Im_water = New Bitmap(System.Reflection.Assembly.GetExecutingAssembly.GetManifestResourceStream("Attribute.water.bmp"))
        Im_dcheat = New Bitmap(System.Reflection.Assembly.GetExecutingAssembly.GetManifestResourceStream("Attribute.dcheat.bmp"))
        Im_pauk = New Bitmap(System.Reflection.Assembly.GetExecutingAssembly.GetManifestResourceStream("Attribute.pauk.bmp"))
        Im_fire1 = New Bitmap(System.Reflection.Assembly.GetExecutingAssembly.GetManifestResourceStream("Attribute.fire1.bmp"))
        Im_fire = New Bitmap(System.Reflection.Assembly.GetExecutingAssembly.GetManifestResourceStream("Attribute.fire.bmp"))
        ' PictureBox2 shows the embedded map image from the designer. Con.ShowMap only toggles its
        ' visibility and never reloads the image.
        If Con.ShowMap Then
            PictureBox2.Visible = True
        Else
            PictureBox2.Visible = False
        End If
        ' NewGame resets everything to defaults and starts the timers before LoadGame runs, so
        ' LoadGame always begins from a freshly reset state.
        NewGame()
        LoadGame()
        ' ShowDialog blocks until the Register window closes. The flag is then read again, and the
        ' game is saved only if it has changed to True during the dialog.
        If Con.Registred = False Then
            Dim reg As Register
            reg = New Register
            reg.ShowDialog()
            If Con.Registred = True Then
                SaveGame()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Resets quests, money, shop stock, hero inventory and stats, and the world table, then
    ''' enables the game timers. Con.NewGame is True and Con.ActiveGame is False for the whole
    ''' reset. Because Windows Forms timers tick on the UI thread, no tick can run partway through
    ''' this method.
    ''' </summary>
    Sub NewGame()
        Con.NewGame = True
        Con.FillQuests()
        Con.HaveQuest = False
        Con.NumActiveQuest = 0
        Con.Money = 150
        ' ReDim with upper bound 6 gives seven slots, 0 to 6, one per item created below. Any
        ' earlier shop array is discarded.
        ReDim Objects.ShopObjects(6)
        Objects.ShopObjects(0) = New Ammo1
        Objects.ShopObjects(1) = New Ammo2
        Objects.ShopObjects(2) = New Ammo3
        Objects.ShopObjects(3) = New Shield1
        Objects.ShopObjects(4) = New Magic1
        Objects.ShopObjects(5) = New Magic2
        Objects.ShopObjects(6) = New Magic4
        ' The current shop list starts empty on every new game.
        Objects.ShopObjectsCurrent = New ArrayList
        ' The hero's inventory is cut to a single slot holding a new Ammo1, and that same slot is
        ' made the active fire item. Shield and magic start as Nothing, so code that reads them
        ' must handle an empty selection.
        ReDim Con.myHero.Objects(0)
        Con.myHero.Objects(0) = New Ammo1
        Con.ActiveFire = Con.myHero.Objects(0)
        Con.ActiveShield = Nothing
        Con.ActiveMagic = Nothing
        Con.ActiveGame = False

        Con.FirstMap = True
        Con.myHero.IsAttack = False
        Con.myHero.IsMoving = False
        ' The generator is seeded with 0 before the stat rolls below. Con.RandValue is also zeroed
        ' and becomes the value stored for the first world cell.
        Randomize(0)
        Con.RandValue = 0
        Con.WorldX = 0
        Con.WorldY = 0
        ' World is a 3-by-1 table: row 0 holds X, row 1 holds Y and row 2 the random value of each
        ' visited cell. The single column records the start cell (0, 0) with value 0.
        ReDim Con.World(2, 0)
        Con.World(2, 0) = Con.RandValue
        Con.World(0, 0) = Con.WorldX
        Con.World(1, 0) = Con.WorldY
        Con.History = ""
        Con.myHero.Rotate = Characters.RotateC.Right
        ' Rnd returns a value from 0 up to but not including 1. So move energy falls in 1200 to
        ' under 1600, life in 100 to under 150, and magic in 50 to under 75. For example, Rnd() =
        ' 0.5 gives 1400 move energy.
        Con.myHero.MoveEnergy = 1200 + Rnd() * 400
        Con.myHero.LifeEnergy = 100 + Rnd() * 50
        Con.myHero.MagicEnergy = 50 + Rnd() * 25
        Con.myHero.Experience = 0
        ' Six timers start here, with intervals of 10000, 2000, 1, 450, 225 and 120000 ms as set
        ' in InitializeComponent. MessageTimer and FireTimer are not enabled here.
        Timer1.Enabled = True
        Timer2.Enabled = True
        MoveTimer.Enabled = True
        CharTimer.Enabled = True
        HeroMoveTimer.Enabled = True
        RegTimer.Enabled = True
        ' Only after every field and timer is set does the game become active and the new-game
        ' flag clear. Moving these two lines earlier would expose a half-reset state.
        Con.ActiveGame = True
        Con.NewGame = False
    End Sub
#End Region
End Class
