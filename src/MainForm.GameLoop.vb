' Runs the live game on the main form: keyboard toggles and modal dialogs, the minimap, periodic
' regeneration, quest progress, the hero's ranged attacks and enemy movement. Shared state lives
' in Con, and several timers act on it: Timer1 and Timer2 refill the hero's life and move energy,
' MoveTimer checks for death and quest completion, and CharTimer animates movable buildings and
' moves each living character by chasing, fleeing or wandering. Each movement helper calls a Move
' method on the character, and only when that succeeds does it call the matching
' CharMove…Invalidate helper. All six timers stop when the form is deactivated and restart when it
' is activated again. Message prepends each line to Con.History, which the history dialog
' displays.
Partial Public Class MainForm
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Reacts on key release, so holding a key fires each action once. The checks are independent
    ''' Ifs, but a single KeyCode can match only one of them.
    ''' </summary>
    Private Sub MainForm_KeyUp(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles MyBase.KeyUp
        If e.KeyCode = Keys.I Then Inventory()
        If e.KeyCode = Keys.Q Then QuestsShow()
        If e.KeyCode = Keys.H Then History()
        If e.KeyCode = Keys.F Then CenterMap()
        'Subscreen
        If e.KeyCode = Keys.M Then
            ' M flips Con.ShowMap and shows or hides the minimap picture box to match.
            ' Label2Invalidate runs in both branches, so the label area is redrawn whichever way
            ' the map goes.
            If Con.ShowMap Then
                Con.ShowMap = False
                PictureBox2.Visible = False
                Label2Invalidate()
            Else
                Con.ShowMap = True
                PictureBox2.Visible = True
                Label2Invalidate()
            End If
        End If
        If e.KeyCode = Keys.S Then
            ' S only flips the flag here; the sound routine is expected to read Con.SoundOn.
            If Con.SoundOn Then
                Con.SoundOn = False
            Else
                Con.SoundOn = True
            End If
        End If
        If e.KeyCode = Keys.B Then
            ' B flips Con.ButtonsOn and sets the same visibility on all six on-screen button
            ' picture boxes, so they always appear or disappear together.
            If Con.ButtonsOn Then
                Con.ButtonsOn = False
                PictureBox3.Visible = False
                PictureBox4.Visible = False
                PictureBox5.Visible = False
                PictureBox6.Visible = False
                PictureBox7.Visible = False
                PictureBox8.Visible = False
            Else
                Con.ButtonsOn = True
                PictureBox3.Visible = True
                PictureBox4.Visible = True
                PictureBox5.Visible = True
                PictureBox6.Visible = True
                PictureBox7.Visible = True
                PictureBox8.Visible = True
            End If
        End If
        If e.KeyCode = Keys.ControlKey Then UseMagic()
    End Sub

    Sub Inventory()
        ' The inventory dialog is modal, so the game waits here. The inventory area is repainted
        ' only after the dialog closes, which shows any changes made inside it.
        Dim InventoryF As New Inventory()
        InventoryF.ShowDialog()
        MyInvalidate(InvAllRect)
    End Sub

    Private Sub MenuItem2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem2.Click
        ' The Yes default button means pressing Enter starts over. NewGame resets the state,
        ' NewMap(False) builds a fresh map, and SaveGame then stores this fresh start right away.
        ' After that, the About dialog is shown.
        If MessageBox.Show(Strings.AreYouSure, Con.AppName, _
                       MessageBoxButtons.YesNo, MessageBoxIcon.Question, _
                       MessageBoxDefaultButton.Button1) = Windows.Forms.DialogResult.Yes Then
            NewGame()
            NewMap(False)
            SaveGame()
            About()
        End If
    End Sub

    'Map and subScreen
    Private Sub PictureBox2_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles PictureBox2.Paint
        ' Draws the whole map scaled into PictureBox2. Nothing is drawn until Con.Map exists.
        If Not Con.Map Is Nothing Then
            Dim ZX, ZY As Single 'Коэфициенты сжатия
            Dim xz, yz As Integer 'Ширина и высота квадратика
            Dim Hero1 As New SolidBrush(Color.Red)
            Dim Black1 As New SolidBrush(Color.Black)
            Dim Gray1 As New SolidBrush(Color.Gray)
            Dim White As New SolidBrush(Color.White)
            Dim X, Y, xx, yy, x1, y1, xz1, yz1 As Integer
            'индексы, координаты квадрата
            Dim ch As Characters
            ' Both scale factors divide by the length of the first dimension, so the grid is
            ' treated as square. For example, 200 px across a 100-cell map gives ZX = 2.
            ZX = PictureBox2.Width / Con.Map.GetLength(0)
            'коэфициент сжатия по X 
            ZY = PictureBox2.Height / Con.Map.GetLength(0)
            'коэфициент сжатия по Y
            xz1 = PictureBox2.Width / Con.Map.GetLength(0) 'ширина квадрата
            yz1 = PictureBox2.Height / Con.Map.GetLength(0) 'высота квадрата
            xz = xz1 'ширина квадрата
            yz = yz1 'высота квадрата
            ' Markers for the hero, characters and objects are clamped to at least 2×2 px so they
            ' stay visible when a cell is smaller than that. Explored background squares keep the
            ' unclamped size xz, yz.
            If xz1 < 2 Then xz1 = 2
            If yz1 < 2 Then yz1 = 2
            For Y = 0 To Con.Map.GetLength(0) - 1
                For X = 0 To Con.Map.GetLength(0) - 1
                    ' When Con.WinCE is True, the white fill for explored cells is skipped and
                    ' only the markers are drawn.
                    If Con.WinCE = False Then
                        x1 = X * ZX
                        y1 = Y * ZY
                        If Con.MapVisible(X, Y) Then
                            e.Graphics.FillRectangle(White, x1, y1, xz, yz)
                        End If
                    End If
                    ' The hero is drawn red whether or not its cell is visible. Other living
                    ' characters are drawn black, and objects gray, but only on cells where
                    ' Con.MapVisible is True.
                    If TypeOf Con.Map(X, Y) Is Hero Then
                        x1 = X * ZX
                        y1 = Y * ZY
                        e.Graphics.FillRectangle(Hero1, x1, y1, xz1, yz1)
                    End If
                    If TypeOf Con.Map(X, Y) Is Characters And TypeOf Con.Map(X, Y) IsNot Hero And Con.MapVisible(X, Y) Then
                        ch = Con.Map(X, Y)
                        ' Dead characters are left off the minimap.
                        If ch.Dead = False Then
                            x1 = X * ZX
                            y1 = Y * ZY
                            e.Graphics.FillRectangle(Black1, x1, y1, xz1, yz1)
                        End If
                    End If
                    If TypeOf Con.Map(X, Y) Is Objects And Con.MapVisible(X, Y) Then
                        x1 = X * ZX
                        y1 = Y * ZY
                        e.Graphics.FillRectangle(Gray1, x1, y1, xz1, yz1)
                    End If
                Next
            Next
            ' Con.MapX and MapY act as negative scroll offsets, so negating them gives the
            ' top-left cell of the main view. The outlined frame is (EndX+1) by (EndY+1) cells
            ' wide, scaled the same way as the cells.
            xx = -1 * Con.MapX * ZX
            yy = -1 * Con.MapY * ZY
            Dim xz2, yz2 As Integer
            xz2 = (Con.EndX + 1) * ZX
            yz2 = (Con.EndY + 1) * ZY
            e.Graphics.DrawRectangle(New Pen(Color.Black), xx, yy, xz2, yz2)
        End If
    End Sub

    Private Sub PictureBox2_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles PictureBox2.MouseMove
        ' Dragging with either mouse button pans continuously. Other moves over the minimap are
        ' ignored.
        If e.Button = MouseButtons.Left Or e.Button = MouseButtons.Right Then
            SubScreenMove(e.X, e.Y)
        End If
    End Sub

    Private Sub PictureBox2_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles PictureBox2.MouseUp
        SubScreenMove(e.X, e.Y)
    End Sub

    ''' <summary>
    ''' Centres the main view on the clicked minimap point. The click is converted to a cell (ClickX
    ''' / ZX), negated to match the offset convention, and shifted by half the visible width.
    ''' Example: ZX = 2, ClickX = 60 gives cell 30; with EndX = 10, MapX = -30 + 5 = -25.
    ''' </summary>
    Sub SubScreenMove(ByVal ClickX As Integer, ByVal ClickY As Integer)
        Dim ZX, ZY As Single 'Коэфициенты сжатия
        ZX = PictureBox2.Width / Con.Map.GetLength(0)
        'коэфициент сжатия по X 
        ZY = PictureBox2.Height / Con.Map.GetLength(0)
        'коэфициент сжатия по Y
        Con.MapX = (-ClickX / ZX + Con.EndX / 2)
        Con.MapY = (-ClickY / ZY + Con.EndY / 2)

        ' Refresh repaints both views immediately, rather than waiting like Invalidate, so the
        ' panning follows the mouse.
        PictureBox1.Refresh()
        PictureBox2.Refresh()
    End Sub

    Sub Message(ByVal Text As String)
        ' Turning the timer off and back on restarts its interval, so the newest message gets the
        ' full display time.
        MessageTimer.Enabled = False
        ' Newest entries go first. Each one ends with ". " and a CR LF line break.
        Con.History = Text + ". " + vbCr + vbLf + Con.History
        Con.LastMessage = Text
        MessageTimer.Enabled = True
        MessageInvalidate(Text)
    End Sub

    'Open History Form
    Sub History()
        Dim hist As New Attribute.History()
        hist.ShowDialog()
    End Sub

    'About Form
    Sub About()
        Dim Ab As New Attribute.About()
        Ab.ShowDialog()
    End Sub

    'Регенерация здоровья и жизни
    Private Sub Timer1_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timer1.Tick
        Dim ch As Characters
        ' The hero heals only below a cap that grows with experience. With Experience 2, the cap
        ' is 240 and each tick adds 14. Because the check comes before the addition, one tick can
        ' carry the value past the cap.
        If Con.myHero.LifeEnergy < 80 + 80 * Con.myHero.Experience Then
            Con.myHero.LifeEnergy += 10 + Con.myHero.Experience * 2
            LabelsInvalidate()
        End If
        If Con.Characters.GetLength(0) > 0 Then
            For Each ch In Con.Characters
                ' Characters regain 10% of their maximum per tick and are then clamped, so they
                ' never end above MaxLifeEnergy. For example, Max 80 at 75 becomes 83, then is
                ' clamped to 80.
                If ch.LifeEnergy < ch.MaxLifeEnergy Then
                    ch.LifeEnergy += ch.MaxLifeEnergy * 0.1
                End If
                If ch.LifeEnergy > ch.MaxLifeEnergy Then
                    ch.LifeEnergy = ch.MaxLifeEnergy
                End If
            Next
        End If
    End Sub

    Private Sub Timer2_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timer2.Tick
        ' Move energy refills while below 100, adding 5 + 3×Experience per tick. With Experience
        ' 2, that is 11.
        If Con.myHero.MoveEnergy < 100 Then
            Con.myHero.MoveEnergy += 5 + Con.myHero.Experience * 3
            LabelsInvalidate()
        End If
    End Sub

    ''' <summary>
    ''' Losing focus pauses every game timer, so regeneration, enemy moves and death checks all
    ''' freeze while another window is active. MainForm_Activated turns the same six timers back on.
    ''' </summary>
    Private Sub MainForm_Deactivate(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Deactivate
        Timer1.Enabled = False
        Timer2.Enabled = False
        MoveTimer.Enabled = False
        CharTimer.Enabled = False
        HeroMoveTimer.Enabled = False
        RegTimer.Enabled = False
    End Sub

    Private Sub MainForm_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Activated
        Timer1.Enabled = True
        Timer2.Enabled = True
        MoveTimer.Enabled = True
        CharTimer.Enabled = True
        HeroMoveTimer.Enabled = True
        RegTimer.Enabled = True
    End Sub

    ''' <summary>
    ''' Returns the sprite for a unit, or Nothing when no check matches. The checks are independent
    ''' Ifs rather than ElseIf, so when a unit matches more than one type, the last matching line
    ''' decides. This is why the Enemy5 check, which ignores Rotate, comes after the directional
    ''' ones.
    ''' </summary>
    Function GetImageByObject(ByVal Obj As Unit)
        Dim ImageN '– переменная, которая будет хранить возвращаемое
        ' Characters pick a sprite by type and facing. Everything else maps to a single fixed
        ' image.
        If TypeOf Obj Is Characters Then
            Dim Character As Characters = Obj
            'Враг1
            If TypeOf Character Is Enemy1 Then
                If Character.Rotate = Characters.RotateC.Right Then ImageN = Im_wolfright
                If Character.Rotate = Characters.RotateC.Left Then ImageN = Im_wolfleft
                If Character.Rotate = Characters.RotateC.Up Then ImageN = Im_wolfup
                If Character.Rotate = Characters.RotateC.Down Then ImageN = Im_wolfdown
            End If
            'Враг3
            If TypeOf Character Is Enemy3 Then
                If Character.Rotate = Characters.RotateC.Right Then ImageN = Im_turanright
                If Character.Rotate = Characters.RotateC.Left Then ImageN = Im_turanleft
                If Character.Rotate = Characters.RotateC.Up Then ImageN = Im_turanup
                If Character.Rotate = Characters.RotateC.Down Then ImageN = Im_turandown
            End If
            'Враг2
            If TypeOf Character Is Enemy2 Then
                If Character.Rotate = Characters.RotateC.Right Then ImageN = Im_magright
                If Character.Rotate = Characters.RotateC.Left Then ImageN = Im_magleft
                If Character.Rotate = Characters.RotateC.Up Then ImageN = Im_magup
                If Character.Rotate = Characters.RotateC.Down Then ImageN = Im_magdown
            End If
            'Враг4
            If TypeOf Character Is Enemy4 Then
                If Character.Rotate = Characters.RotateC.Right Then ImageN = Im_snakeright
                If Character.Rotate = Characters.RotateC.Left Then ImageN = Im_snakeleft
                If Character.Rotate = Characters.RotateC.Up Then ImageN = Im_snakeup
                If Character.Rotate = Characters.RotateC.Down Then ImageN = Im_snakedown
            End If
            'Враг6
            If TypeOf Character Is Enemy6 Then
                If Character.Rotate = Characters.RotateC.Right Then ImageN = Im_ratright
                If Character.Rotate = Characters.RotateC.Left Then ImageN = Im_ratleft
                If Character.Rotate = Characters.RotateC.Up Then ImageN = Im_ratup
                If Character.Rotate = Characters.RotateC.Down Then ImageN = Im_ratdown
            End If
            'Герой
            If TypeOf Character Is Hero Then
                If Character.Rotate = Characters.RotateC.Right Then ImageN = Im_heroright
                If Character.Rotate = Characters.RotateC.Left Then ImageN = Im_heroleft
                If Character.Rotate = Characters.RotateC.Up Then ImageN = Im_heroup
                If Character.Rotate = Characters.RotateC.Down Then ImageN = Im_herodown
            End If
            'Паук!
            If TypeOf Obj Is Enemy5 Then
                ImageN = Im_pauk
            End If
        Else
            If TypeOf Obj Is Rock Then ImageN = Im_rock
            If TypeOf Obj Is Growth Then ImageN = Im_growth
            If TypeOf Obj Is Green Then ImageN = Im_green
            If TypeOf Obj Is Cust Then ImageN = Im_Cust
            If TypeOf Obj Is Wallv Then ImageN = Im_wallv
            If TypeOf Obj Is Wallg Then ImageN = Im_wallg
            If TypeOf Obj Is Wallc Then ImageN = Im_wallc
            If TypeOf Obj Is Back1 Then ImageN = Im_Back1
            If TypeOf Obj Is Back2 Then ImageN = Im_Back2
            If TypeOf Obj Is Back3 Then ImageN = Im_Back3
            If TypeOf Obj Is Back4 Then ImageN = Im_Back4
            If TypeOf Obj Is Back5 Then ImageN = Im_Back5
            If TypeOf Obj Is Door Then ImageN = Im_door
            If TypeOf Obj Is Life Then ImageN = Im_life
            If TypeOf Obj Is Pill Then ImageN = Im_pill
            If TypeOf Obj Is Magic Then ImageN = Im_magic
            If TypeOf Obj Is Gold Then ImageN = Im_gold
            If TypeOf Obj Is Ammo1 Then ImageN = Im_ammo1
            If TypeOf Obj Is Ammo2 Then ImageN = Im_ammo2
            If TypeOf Obj Is Ammo3 Then ImageN = Im_ammo3
            If TypeOf Obj Is Shield1 Then ImageN = Im_shield1
            If TypeOf Obj Is Magic1 Then ImageN = Im_magic1
            If TypeOf Obj Is Magic2 Then ImageN = Im_magic2
            If TypeOf Obj Is Magic3 Then ImageN = Im_magic3
            If TypeOf Obj Is Magic4 Then ImageN = Im_magic4
            If TypeOf Obj Is Bld1 Then ImageN = Im_bld1
            If TypeOf Obj Is Hole Then ImageN = Im_hole1
            If TypeOf Obj Is QuestsClass Then ImageN = Im_quest
            If TypeOf Obj Is pyrc Then ImageN = Im_pyrc
            If TypeOf Obj Is pyrcc Then ImageN = Im_pyrcc
            If TypeOf Obj Is pyrgb Then ImageN = Im_pyrgb
            If TypeOf Obj Is pyrrb Then ImageN = Im_pyrrb
            If TypeOf Obj Is pyrrt Then ImageN = Im_pyrrt
            If TypeOf Obj Is pyrvl Then ImageN = Im_pyrvl
            If TypeOf Obj Is pyrvr Then ImageN = Im_pyrvr
            If TypeOf Obj Is Inpyr Then ImageN = Im_inpyr
            If TypeOf Obj Is Home Then ImageN = Im_home
            If TypeOf Obj Is ShopClass Then ImageN = Im_shop
            If TypeOf Obj Is Wall Then ImageN = Im_wall

            If TypeOf Obj Is Teleport Then ImageN = Im_teleport
            If TypeOf Obj Is Dwall Then ImageN = Im_dwall
            If TypeOf Obj Is Dwall2 Then ImageN = Im_dwall2
            If TypeOf Obj Is Dring Then ImageN = Im_dring
            If TypeOf Obj Is Dstone Then ImageN = Im_dstone
            If TypeOf Obj Is Dtorch Then ImageN = Im_dtorch
            If TypeOf Obj Is Fire Then ImageN = Im_fire
            If TypeOf Obj Is Stair Then ImageN = Im_stair
            If TypeOf Obj Is Water Then ImageN = Im_water
            If TypeOf Obj Is Dcheat Then ImageN = Im_dcheat

        End If
        GetImageByObject = ImageN
    End Function

    'Open Inventory
    Private Sub LifeEnergy_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Inventory()
    End Sub

    'Open Inventory
    Private Sub MoveEnergy_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Inventory()
    End Sub

    ''' <summary>
    ''' Takes a map item. ObjectPill items and quest items are used up on pickup and never enter the
    ''' inventory. Every other item is accepted only if the total weight stays within the hero's
    ''' strength. The take sound plays in every branch, including a refusal.
    ''' </summary>
    Sub Take(ByVal Taked As Objects)
        If TypeOf Taked Is ObjectPill Then
            Message(Strings.TakeObject + Taked.Description)
            ' The hero inherits the taken item's UnderObject, so whatever lay beneath the item is
            ' now recorded under the hero.
            Con.myHero.UnderObject = Taked.UnderObject
        Else

            If TypeOf Taked Is QuestsClass Then
                Message(Strings.TakeQuest)
                Con.myHero.UnderObject = Taked.UnderObject
                ' Taking a quest item arms the quest checks in MoveTimer_Tick and opens the quest
                ' dialog.
                Con.HaveQuest = True
                QuestsShow() 'Show Quest if QuestObj Taked
            Else
                Dim WeightAllObj As Integer = 0
                Dim obj As Attribute.Objects
                For Each obj In Con.myHero.Objects
                    WeightAllObj += obj.Weight
                Next
                ' Example: carried weights 3 and 4 total 7, with Streight 10. An item of weight 3
                ' fits (10 ≤ 10); one of weight 4 is refused and the hero's UnderObject is left
                ' unchanged.
                If Taked.Weight + WeightAllObj <= Con.myHero.Streight Then
                    ' ReDim Preserve to the current length grows the array by exactly one slot,
                    ' and the next line fills that new last slot.
                    ReDim Preserve Con.myHero.Objects(Con.myHero.Objects.GetLength(0))
                    Con.myHero.Objects(Con.myHero.Objects.GetLength(0) - 1) = Taked
                    Message(Strings.TakeObject + Taked.Description)
                    Con.myHero.UnderObject = Taked.UnderObject
                Else
                    MessageBox.Show(Strings.CantTake, Con.AppName)
                End If
            End If
        End If
        Sound("take")
    End Sub

    'Proverka sostojanija igry
    Private Sub MoveTimer_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MoveTimer.Tick
        ' On death, five timers stop so no further ticks run during the restart. The death message
        ' is logged before History opens, so it appears in the dialog. The game is then rebuilt
        ' with NewGame and NewMap(False), and LoadGame is called.
        If Con.myHero.LifeEnergy <= 0 Then
            If Con.ActiveGame Then
                Timer1.Enabled = False
                Timer2.Enabled = False
                MoveTimer.Enabled = False
                CharTimer.Enabled = False
                HeroMoveTimer.Enabled = False
                Message(Strings.HeroDie)
                History()
                NewGame()
                NewMap(False)
                LoadGame()
            End If
        End If
        'Логика Квеста
        If Con.HaveQuest Then
            If Con.WorldX = Con.Quests(Con.NumActiveQuest).InWorldX And Con.WorldY = Con.Quests(Con.NumActiveQuest).InWorldY Then
                If Con.Quests(Con.NumActiveQuest).TypeQuest = QuestsClass.TypeQ.KillEmAll Then
                    If Con.EnemyCount <= 0 Then
                        NextQuest()
                    End If
                    'Убить Босса
                ElseIf Con.Quests(Con.NumActiveQuest).TypeQuest = QuestsClass.TypeQ.KillBoss Then
                    ' A boss quest completes either when no enemies remain or when the specific
                    ' TargetBoss object, matched by reference, is dead.
                    If Con.EnemyCount <= 0 Then
                        NextQuest()
                    Else
                        Dim ch As Characters
                        For Each ch In Con.Characters
                            If ch Is Con.Quests(Con.NumActiveQuest).TargetBoss Then
                                If ch.Dead Then
                                    NextQuest()
                                End If
                            End If
                        Next
                    End If
                    'Задание Найти объект
                ElseIf Con.Quests(Con.NumActiveQuest).TypeQuest = QuestsClass.TypeQ.TakeObject Then
                    Dim objt As Objects
                    ' The TakeObject goal is met only by the exact target instance. An equal but
                    ' separate object in the inventory does not count.
                    For Each objt In Con.myHero.Objects
                        If objt Is Con.Quests(Con.NumActiveQuest).TargetObject Then
                            NextQuest()
                        End If
                    Next
                    'Задание Положить объект
                ElseIf Con.Quests(Con.NumActiveQuest).TypeQuest = QuestsClass.TypeQ.ObjectToObject Then
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Closes the current quest: it clears HaveQuest first, then grants any experience and reward
    ''' object, then advances the index.
    ''' </summary>
    Sub NextQuest()
        Con.HaveQuest = False
        'Добавляем опыт за выполнение квеста
        If Con.Quests(Con.NumActiveQuest).AddExperience > 0 Then
            Con.myHero.Experience += Con.Quests(Con.NumActiveQuest).AddExperience
        End If
        'Добавляем объект за выполнение квеста
        If Not Con.Quests(Con.NumActiveQuest).AddObject Is Nothing Then
            ' The reward bypasses the weight limit that Take enforces.
            ReDim Preserve Con.myHero.Objects(Con.myHero.Objects.GetLength(0))
            Con.myHero.Objects(Con.myHero.Objects.GetLength(0) - 1) = Con.Quests(Con.NumActiveQuest).AddObject
        End If
        ' Before the last quest, the index moves on by one. At the last quest, it becomes -100,
        ' which marks that every quest is done. That value is not a valid array index, so
        ' HaveQuest must stay False while it is set.
        If Con.NumActiveQuest < Con.Quests.GetUpperBound(0) Then
            Con.NumActiveQuest += 1
            Message(Strings.QuestComlete)
        ElseIf Con.NumActiveQuest = Con.Quests.GetUpperBound(0) Then
            Con.NumActiveQuest = -100
            Message(Strings.GameComplete)
        End If
    End Sub

    ''' <summary>
    ''' Hits Con.Selected with the active fire type if the target is within range. Distance is the
    ''' larger of the X and Y gaps, so diagonals count as one step. Example: hero at (5,5), target
    ''' at (7,4) gives ZR = 2, which is a hit when Radius is 2 or more.
    ''' </summary>
    Sub Attack()
        If Not Con.ActiveFire Is Nothing Then
            Dim ZRH, ZRW As Integer
            ZRW = Math.Abs(Con.myHero.X - Con.Selected.X)
            ZRH = Math.Abs(Con.myHero.Y - Con.Selected.Y)
            Dim ZR As Integer = Math.Max(ZRW, ZRH)
            If ZR <= Con.ActiveFire.Radius Then
                Dim rect As Rectangle
                Dim rect2 As Rectangle
                Dim ch As Characters
                ch = Con.Selected
                ' Con.Selected must be a Characters instance. Damage is the fire's Power, applied
                ' directly with no armour or other modifier.
                ch.LifeEnergy -= Con.ActiveFire.Power
                ' The cell's pixel rectangle is (MapX + X) × UnitSize, because MapX is the view's
                ' cell offset.
                rect = New Rectangle(Con.MapX * Con.UnitSize + ch.X * Con.UnitSize, Con.MapY * Con.UnitSize + ch.Y * Con.UnitSize, Con.UnitSize, Con.UnitSize)
                MyInvalidate(rect)
                If Con.Selected.LifeEnergy <= 0 Then
                    KillChar(ch)
                    ' The cell is invalidated again after KillChar, so the change from killing is
                    ' redrawn.
                    rect2 = New Rectangle(Con.MapX * Con.UnitSize + ch.X * Con.UnitSize, Con.MapY * Con.UnitSize + ch.Y * Con.UnitSize, Con.UnitSize, Con.UnitSize)
                    MyInvalidate(rect2)
                End If
            End If
        End If
    End Sub

    Private Sub CharTimer_Tick(ByVal sender As Object, ByVal e As System.EventArgs) Handles CharTimer.Tick
        Dim ch As Characters

        ' The minimap is marked for repaint on every tick, so moving characters show up there
        ' without a separate trigger.
        PictureBox2.Invalidate()
        Dim o As Blds
        Dim rectb As Rectangle
        If Not Con.MoveObjects Is Nothing Then
            If Con.MoveObjects.GetLength(0) > 0 Then
                For Each o In Con.MoveObjects
                    If o.Moveable Then
                        ' Each movable building counts through 0 to 6. Its cell is invalidated
                        ' only on ticks 0, 1, 2 and 6, and only when the cell is visible and on
                        ' screen.
                        o.Tick += 1
                        If o.Tick > 6 Then o.Tick = 0
                        If Con.MapVisible(o.X, o.Y) Then
                            If AtScreen(o.X, o.Y) And (o.Tick = 0 Or o.Tick = 1 Or o.Tick = 2 Or o.Tick = 6) Then
                                rectb = New Rectangle(Con.MapX * Con.UnitSize + o.X * Con.UnitSize, Con.MapY * Con.UnitSize + o.Y * Con.UnitSize, Con.UnitSize, Con.UnitSize)
                                MyInvalidate(rectb)
                            End If
                        End If
                    End If
                Next
            End If
        End If
        Dim vss, ZR, ZRh, ZRw As Integer
        If Con.ActiveGame Then
            If Not Con.Characters Is Nothing Then
                If Con.Characters.GetLength(0) > 0 Then
                    For Each ch In Con.Characters
                        ' While the hero is attacking, every enemy in turn becomes Con.Selected
                        ' and is tried by Attack. The range check inside Attack decides which ones
                        ' are actually hit.
                        If Con.myHero.IsAttack = True And ch.Enemy = True Then
                            Con.Selected = ch
                            Attack()
                        End If
                        If ch.Dead = False Then
                            ch.IsMoving = True
                            ZRw = Math.Abs(Con.myHero.X - ch.X)
                            ZRh = Math.Abs(Con.myHero.Y - ch.Y)
                            ZR = Math.Max(ZRw, ZRh)
                            ' vss combines health and aggression. Example: LifeEnergy 50,
                            ' Agression 0.5, Max 80 gives vss = 100 > 80, so the enemy chases once
                            ' the hero is within Vision. At LifeEnergy 30, vss = 60 ≤ 80, so it
                            ' flees if within the hero's Radius + 3.
                            vss = 4 * ch.LifeEnergy * ch.Agression
                            If ch.Vision >= ZR And ch.Enemy = True And ZR > ch.Radius _
                            And (vss > ch.MaxLifeEnergy Or ch.Agression > 0.6) Then
                                MoveToHero(ch)
                            Else
                                ' A healthy character already within its own Radius takes the
                                ' empty branch and holds its position.
                                If ZR <= ch.Radius And vss > ch.MaxLifeEnergy Then
                                ElseIf vss <= ch.MaxLifeEnergy And ZR < Con.myHero.Radius + 3 Then 'от обратно
                                    MoveFromHero(ch)
                                Else
                                    RndMove(ch)
                                End If
                            End If
                            ' Enemies attack every tick whatever their movement choice. The labels
                            ' and fire effect are repainted only when an attack actually happened.
                            If ch.Enemy = True Then
                                ch.Attack()
                                If ch.IsAttack Then
                                    LabelsInvalidate()
                                    FireInvalidate(ch)
                                End If
                            End If
                        End If
                    Next
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Steps one tile toward the hero along the axis with the larger gap; ties go to the vertical
    ''' axis. Y grows downward, so a character below the hero moves up. Example: character at (3,8),
    ''' hero at (5,4) gives zrw 2 and zrh 4, so it moves up. A blocked step becomes a random one,
    ''' and when both gaps are zero nothing moves.
    ''' </summary>
    Sub MoveToHero(ByVal CurChar As Characters)
        Dim zrw, zrh
        zrw = Math.Abs(Con.myHero.X - CurChar.X)
        zrh = Math.Abs(Con.myHero.Y - CurChar.Y)
        If CurChar.Y > Con.myHero.Y And zrh >= zrw Then
            If CurChar.MoveUp() Then
                CharMoveUpInvalidate(CurChar)
            Else
                RndMove(CurChar)
            End If
        ElseIf CurChar.Y < Con.myHero.Y And zrh >= zrw Then
            If CurChar.MoveDown() Then
                CharMoveDownInvalidate(CurChar)
            Else
                RndMove(CurChar)
            End If
        ElseIf CurChar.X < Con.myHero.X And zrw > zrh Then
            If CurChar.MoveRight() Then
                CharMoveRightInvalidate(CurChar)
            Else
                RndMove(CurChar)
            End If
        ElseIf CurChar.X > Con.myHero.X And zrw > zrh Then
            If CurChar.MoveLeft() Then
                CharMoveLeftInvalidate(CurChar)
            Else
                RndMove(CurChar)
            End If
        End If
    End Sub

    Sub MoveFromHero(ByVal CurChar As Characters)
        Dim zrw, zrh
        zrw = Math.Abs(Con.myHero.X - CurChar.X)
        zrh = Math.Abs(Con.myHero.Y - CurChar.Y)
        ' Mirror of MoveToHero: step one tile away from the hero along the larger gap.
        If CurChar.Y > Con.myHero.Y And zrh >= zrw Then
            ' As with the approach, a blocked retreat falls back to a random step, so a cornered
            ' character may move toward the hero.
            If CurChar.MoveDown() Then
                CharMoveDownInvalidate(CurChar)
            Else
                RndMove(CurChar)
            End If
        ElseIf CurChar.Y < Con.myHero.Y And zrh >= zrw Then
            If CurChar.MoveUp() Then
                CharMoveUpInvalidate(CurChar)
            Else
                RndMove(CurChar)
            End If
        ElseIf CurChar.X < Con.myHero.X And zrw > zrh Then
            If CurChar.MoveLeft() Then
                CharMoveLeftInvalidate(CurChar)
            Else
                RndMove(CurChar)
            End If
        ElseIf CurChar.X > Con.myHero.X And zrw > zrh Then
            If CurChar.MoveRight() Then
                CharMoveRightInvalidate(CurChar)
            Else
                RndMove(CurChar)
            End If
        End If
    End Sub

    Sub RndMove(ByVal CurChar As Characters)
        ' Int(4 × Rnd() + 1) gives 1 to 4 with equal chance. If the chosen move is blocked, the
        ' character stays put this tick; no other direction is tried.
        Select Case Int(4 * Rnd() + 1)
            Case 1
                If CurChar.MoveRight() Then CharMoveRightInvalidate(CurChar)
            Case 2
                If CurChar.MoveLeft() Then CharMoveLeftInvalidate(CurChar)
            Case 3
                If CurChar.MoveDown() Then CharMoveDownInvalidate(CurChar)
            Case 4
                If CurChar.MoveUp() Then CharMoveUpInvalidate(CurChar)
        End Select
    End Sub

    'Open Quests Form
    Sub QuestsShow()
        Dim qf As New Attribute.Quests()
        qf.ShowDialog()
        ' After the quest dialog closes, the main view is refreshed at once.
        PictureBox1.Refresh()
    End Sub
End Class
