' Builds a labyrinth level, moves the hero on timer ticks, casts the active magic item, kills
' characters and reveals multi-cell units next to the hero. All of it reads and writes shared
' state in Con: the Map grid of unit references, the matching MapVisible flags, the hero, the
' character array and the quest list. FillLab fills Map first; after that the tick handler,
' UseMagic and KillChar change single cells and ask for a repaint of only those cells. Repaint
' rectangles for map cells are built as (Con.MapX + cell) * Con.UnitSize on each axis, so cell and
' pixel coordinates differ only by that offset and scale. Map is treated as square: both axes are
' bounded by GetUpperBound(0).
Partial Public Class MainForm
    Inherits System.Windows.Forms.Form


#Region " Windows Form Designer generated code "

    ''' <summary>
    ''' Constructor; InitializeComponent has to run before any control such as PictureBox1 is used.
    ''' </summary>
    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

    End Sub

#End Region


    ''' <summary>
    ''' Reveals any unit wider or taller than one cell that touches the 3x3 block around the hero.
    ''' It marks every cell of that unit visible and repaints the unit's whole area, not just the
    ''' touched cell.
    ''' </summary>
    Sub ShowLargeUnit()
        Dim XX, YY As Integer

        Dim CharX As Integer = Con.myHero.X
        Dim CharY As Integer = Con.myHero.Y

        ' Neighbourhood limits, clamped to the map so a hero on the edge does not index outside
        ' Map.
        Dim StartMapY As Integer = CharY - 1
        Dim EndMapY As Integer = CharY + 1
        Dim StartMapX As Integer = CharX - 1
        Dim EndMapX As Integer = CharX + 1
        Dim X, Y As Integer
        If StartMapY < 0 Then StartMapY = 0
        If EndMapY > Con.Map.GetUpperBound(0) Then EndMapY = Con.Map.GetUpperBound(0)
        If StartMapX < 0 Then StartMapX = 0
        If EndMapX > Con.Map.GetUpperBound(0) Then EndMapX = Con.Map.GetUpperBound(0)

        Dim Rectan As Rectangle
        Dim Dot As Point
        For Y = StartMapY To EndMapY
            For X = StartMapX To EndMapX
                ' A unit that is already visible is skipped, so each large unit is revealed and
                ' repainted only once. Because the check is per cell and MapVisible is set for the
                ' whole unit, the other cells of the same unit in the block are skipped as well.
                If (Con.Map(X, Y).Width > 1 Or Con.Map(X, Y).Height > 1) And Not Con.MapVisible(X, Y) Then
                    'можно, расширение поля зрения
                    Dot = MainDot(X, Y)
                    ' Starting from the unit's top-left cell (from MainDot), covers Height rows
                    ' and Width columns; MapVisible is indexed (X, Y) like Map.
                    For YY = Dot.Y To Dot.Y + Con.Map(X, Y).Height - 1
                        For XX = Dot.X To Dot.X + Con.Map(X, Y).Width - 1
                            Con.MapVisible(XX, YY) = True
                        Next
                    Next
                    ' Example: UnitSize 32, MapX 0, MapY 0, a 2x2 unit whose top-left cell is
                    ' (4,6) gives the pixel rectangle (128,192) with size 64x64.
                    Rectan = New Rectangle(Con.MapX * Con.UnitSize + Dot.X * Con.UnitSize, Con.MapY * Con.UnitSize + Dot.Y * Con.UnitSize, Con.Map(X, Y).Width * Con.UnitSize, Con.Map(X, Y).Height * Con.UnitSize)
                    Me.MyInvalidate(Rectan)
                End If
            Next
        Next

    End Sub


    ''' <summary>
    ''' Finds the top-left cell of the unit at (x,y). A multi-cell unit is stored as the same object
    ''' reference in each of its cells, so the search walks while neighbours are the identical
    ''' object (Is, not value equality). Example: a 2x2 unit at (4..5, 6..7) and a call with (5,7):
    ''' (4,7) is the same object, so MainX = 4, then (3,7) differs; (5,6) is the same, so MainY = 6.
    ''' The result is (4,6).
    ''' </summary>
    Function MainDot(ByVal x As Integer, ByVal y As Integer)
        'главная точка
        Dim MainX, MainY As Integer
        Dim Dot As Point = New Drawing.Point(x, y)
        MainX = x
        ' Stops at column 0 or at the first cell holding a different object.
        Do While MainX <> 0
            If Con.Map(MainX - 1, y) Is Con.Map(MainX, y) Then
                MainX = MainX - 1
            Else
                Exit Do
            End If
        Loop
        MainY = y
        Do While MainY <> 0
            ' The upward walk uses the original column x, not MainX; for a rectangular unit both
            ' columns give the same top row.
            If Con.Map(x, MainY - 1) Is Con.Map(x, MainY) Then
                MainY = MainY - 1
            Else
                Exit Do
            End If
        Loop
        Dot.X = MainX
        Dot.Y = MainY
        MainDot = Dot
    End Function

    ''' <summary>
    ''' Handles at most one step per direction key on each tick. Each branch remembers the old
    ''' facing, lets HeroRight/Down/Left/Up move or turn the hero, then repaints just the cells that
    ''' changed.
    ''' </summary>
    Private Sub HeroMoveTimer_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles HeroMoveTimer.Tick
        'движение героя

        Dim Rect1 As Rectangle

        ' The branches run in the order right, down, left, up. If several flags are set, all of
        ' them are handled in this one tick.
        If Con.KeyRightPress Then
            'если нажали кнопку направо
            Con.myHero.RotateOld = Con.myHero.Rotate
            HeroRight()
            If Con.myHero.IsMoving Then
                'если герой смог перемесится
                Rect1 = New Rectangle(Con.MapX * Con.UnitSize + (Con.myHero.X - 1) * Con.UnitSize, Con.MapY * Con.UnitSize + Con.myHero.Y * Con.UnitSize, Con.UnitSize * 2, Con.UnitSize)
                ' After a move to the right the hero is at X and was at X-1, so the two-cell
                ' rectangle starts at X-1. Example: UnitSize 32, MapX 0, MapY 0, hero now at (5,3)
                ' gives the rectangle (128,96) with size 64x32.
                Me.PictureBox1.Invalidate(Rect1)
                Con.myHero.IsMoving = False
            Else
                ' If the hero only turned and did not move, only its own cell is redrawn to show
                ' the new facing.
                If Con.myHero.Rotate <> Con.myHero.RotateOld Then
                    Rect1 = New Rectangle(Con.MapX * Con.UnitSize + Con.myHero.X * Con.UnitSize, Con.MapY * Con.UnitSize + Con.myHero.Y * Con.UnitSize, Con.UnitSize, Con.UnitSize)
                    Me.PictureBox1.Invalidate(Rect1)
                End If
            End If
            ' The flag is consumed here, so holding a key does not repeat the step unless the flag
            ' is set again.
            Con.KeyRightPress = False
        End If

        If Con.KeyDownPress Then
            'если нажали кнопку вниз
            Con.myHero.RotateOld = Con.myHero.Rotate
            HeroDown()
            If Con.myHero.IsMoving Then
                'если герой смог перемесится
                Rect1 = New Rectangle(Con.MapX * Con.UnitSize + Con.myHero.X * Con.UnitSize, Con.MapY * Con.UnitSize + (Con.myHero.Y - 1) * Con.UnitSize, Con.UnitSize, Con.UnitSize * 2)
                ' After moving down, the old cell is Y-1, so the rectangle starts there and is two
                ' cells tall.
                Me.PictureBox1.Invalidate(Rect1)
                Con.myHero.IsMoving = False
            Else
                If Con.myHero.Rotate <> Con.myHero.RotateOld Then
                    Rect1 = New Rectangle(Con.MapX * Con.UnitSize + Con.myHero.X * Con.UnitSize, Con.MapY * Con.UnitSize + Con.myHero.Y * Con.UnitSize, Con.UnitSize, Con.UnitSize)
                    Me.PictureBox1.Invalidate(Rect1)
                End If
            End If
            Con.KeyDownPress = False
        End If

        If Con.KeyLeftPress Then
            'если нажали кнопку на лево
            Con.myHero.RotateOld = Con.myHero.Rotate
            HeroLeft()
            If Con.myHero.IsMoving Then
                'если герой смог перемесится
                Rect1 = New Rectangle(Con.MapX * Con.UnitSize + Con.myHero.X * Con.UnitSize, Con.MapY * Con.UnitSize + Con.myHero.Y * Con.UnitSize, Con.UnitSize * 2, Con.UnitSize)
                ' After moving left, the old cell is X+1, so the rectangle starts at the new X and
                ' spans two cells.
                Me.PictureBox1.Invalidate(Rect1)
                Con.myHero.IsMoving = False
            Else
                If Con.myHero.Rotate <> Con.myHero.RotateOld Then
                    Rect1 = New Rectangle(Con.MapX * Con.UnitSize + Con.myHero.X * Con.UnitSize, Con.MapY * Con.UnitSize + Con.myHero.Y * Con.UnitSize, Con.UnitSize, Con.UnitSize)
                    Me.PictureBox1.Invalidate(Rect1)
                End If
            End If
            Con.KeyLeftPress = False
        End If

        If Con.KeyUpPress Then
            'если нажали кнопку в верх
            Con.myHero.RotateOld = Con.myHero.Rotate
            HeroUp()
            If Con.myHero.IsMoving Then
                'если герой смог перемесится

                Rect1 = New Rectangle(Con.MapX * Con.UnitSize + Con.myHero.X * Con.UnitSize, Con.MapY * Con.UnitSize + Con.myHero.Y * Con.UnitSize, Con.UnitSize, Con.UnitSize * 2)
                ' After moving up, the old cell is Y+1, so the rectangle starts at the new Y and
                ' spans two cells downward.
                Me.PictureBox1.Invalidate(Rect1)
                Con.myHero.IsMoving = False
            Else
                If Con.myHero.Rotate <> Con.myHero.RotateOld Then
                    Rect1 = New Rectangle(Con.MapX * Con.UnitSize + Con.myHero.X * Con.UnitSize, Con.MapY * Con.UnitSize + Con.myHero.Y * Con.UnitSize, Con.UnitSize, Con.UnitSize)
                    Me.PictureBox1.Invalidate(Rect1)
                End If
            End If
            Con.KeyUpPress = False
        End If
    End Sub


    ''' <summary>
    ''' Turns a character into an inert dead unit and takes it off the map. Its cell gets back what
    ''' lay under it, or a random gold or magic drop scaled by the hero's experience and the
    ''' character's power.
    ''' </summary>
    Sub KillChar(ByVal Character As Characters)
        Dim NewObject As Objects
        ' The Dead guard makes a second KillChar on the same character leave EnemyCount unchanged.
        If Not Character.Dead Then
            Con.EnemyCount = Con.EnemyCount - 1
            ' Clearing the last enemy raises Experience by 0.2 and then grows Streight by Streight
            ' * the new Experience. Example: Streight 10 and Experience 0.2 after the increase
            ' gives 12.
            If Con.EnemyCount <= 0 Then
                Con.myHero.Experience = Con.myHero.Experience + 0.2
                Con.myHero.Streight = Con.myHero.Streight + Con.myHero.Streight * Con.myHero.Experience
            End If
        End If
        Character.Dead = True
        Character.LifeEnergy = 0
        Character.InMove = True
        Character.IsMoving = False
        Character.Agression = 0
        Character.IsAttack = False
        ' Called while Radius and Power still hold their old values; Radius is zeroed just after,
        ' Power once the drop below has been scaled by it.
        FireInvalidate(Character)
        Character.Radius = 0
        Character.Streight = 0
        Character.Enemy = False

        Character.Description = DeadChar

        ' If the character stood on an item (an Objects), that item is put back and no drop is
        ' rolled.
        If TypeOf Character.UnderObject Is Objects Then
            Con.Map(Character.X, Character.Y) = Character.UnderObject
        Else
            ' Rnd returns a value in [0,1). About a third of kills drop something, split evenly,
            ' so gold and magic each come roughly one time in six.
            If Rnd() <= 0.33 Then
                If Rnd() <= 0.5 Then
                    NewObject = New Gold
                    NewObject.UnderObject = Character.UnderObject
                    ' Example: base Money 100, Experience 0.2, Power 5 gives 100 + 100*0.2*5 =
                    ' 200. With Experience 0 the drop keeps its base amount.
                    NewObject.Money = NewObject.Money + NewObject.Money * Con.myHero.Experience * Character.Power
                    Con.Map(Character.X, Character.Y) = NewObject
                Else
                    NewObject = New Magic
                    NewObject.UnderObject = Character.UnderObject
                    NewObject.MagicEnergy = NewObject.MagicEnergy + NewObject.MagicEnergy * Con.myHero.Experience * Character.Power
                    Con.Map(Character.X, Character.Y) = NewObject
                End If
            Else
                Con.Map(Character.X, Character.Y) = Character.UnderObject
            End If
        End If
        ' Power is cleared only here, after both drop formulas have read it.
        Character.Power = 0


    End Sub

    ''' <summary>
    ''' Uses the hero's active magic item. A quest item of the right type is handed in when the
    ''' quest target is next to or under the hero. Otherwise, if the hero has enough magic energy,
    ''' the spell effect runs, the cost is paid and a limited-use item is used up.
    ''' </summary>
    Sub UseMagic()
        Dim X, Y, XS, YS, XE, YE, i, j As Integer
        Dim El As Integer

        Dim NewObject As New Wall
        Dim CountX, CountY As Integer
        Dim Area As Integer = 7
        Dim Rectan As Rectangle

        Dim StartX, StartY, EndX, EndY As Integer
        Dim NumQuest As Integer

        If Not (Con.ActiveMagic Is Nothing) Then
            ' The quest branch is taken whenever the active item matches the quest's source type,
            ' and it excludes the ElseIf below. If no target is found nearby, nothing happens and
            ' no energy is spent.
            If Con.HaveQuest AndAlso Con.Quests(Con.NumActiveQuest).TypeQuest = QuestsClass.TypeQ.ObjectToObject AndAlso Con.ActiveMagic.GetType Is Con.Quests(Con.NumActiveQuest).SourceObject.GetType Then

                ' 3x3 block around the hero, clamped to the map bounds.
                StartX = Con.myHero.X - 1
                StartY = Con.myHero.Y - 1
                EndX = Con.myHero.X + 1
                EndY = Con.myHero.Y + 1
                If StartX < 0 Then StartX = 0
                If StartY < 0 Then StartY = 0
                If EndX > Con.Map.GetUpperBound(0) Then EndX = Con.Map.GetUpperBound(0)
                If EndY > Con.Map.GetUpperBound(0) Then EndY = Con.Map.GetUpperBound(0)

                For CountY = StartY To EndY
                    For CountX = StartX To EndX
                        ' The target is matched by object reference, so only the exact instance
                        ' FillLab placed on the map counts.
                        If Con.Map(CountX, CountY) Is Con.Quests(Con.NumActiveQuest).TargetObject Then
                            ' Finds the index of the active item in the hero's inventory.
                            For i = 0 To Con.myHero.Objects.GetUpperBound(0)
                                If Con.myHero.Objects(i) Is Con.ActiveMagic Then
                                    NumQuest = i
                                    Exit For
                                End If
                            Next
                            ' Shifts later items one place left over it to keep the order.
                            For i = NumQuest To Con.myHero.Objects.GetUpperBound(0) - 1
                                Con.myHero.Objects(i) = Con.myHero.Objects(i + 1)
                            Next
                            ' Then drops the last slot, so the inventory shrinks by one.
                            ReDim Preserve Con.myHero.Objects(Con.myHero.Objects.GetUpperBound(0) - 1)
                            Con.ActiveMagic = Nothing
                            Label2Invalidate()
                            NextQuest()
                            Exit Sub
                        End If
                    Next
                Next

                ' Also accepts the target when the hero is standing on it; the hero's UnderObject
                ' holds that cell's previous contents.
                If Con.myHero.UnderObject Is Con.Quests(Con.NumActiveQuest).TargetObject Then
                    For i = 0 To Con.myHero.Objects.GetUpperBound(0)
                        If Con.myHero.Objects(i) Is Con.ActiveMagic Then
                            NumQuest = i
                            Exit For
                        End If
                    Next
                    For i = NumQuest To Con.myHero.Objects.GetUpperBound(0) - 1
                        Con.myHero.Objects(i) = Con.myHero.Objects(i + 1)
                    Next
                    ReDim Preserve Con.myHero.Objects(Con.myHero.Objects.GetUpperBound(0) - 1)
                    Con.ActiveMagic = Nothing
                    Label2Invalidate()
                    NextQuest()
                    Exit Sub
                End If

            ElseIf Con.myHero.MagicEnergy >= Con.ActiveMagic.MagicEnergy Then
                ' Any spell hides PictureBox2 and clears ShowMap before its effect runs.
                Me.PictureBox2.Visible = False
                Con.ShowMap = False
                ' Wall spell: places walls on the three cells in the line just in front of the
                ' hero, across the facing direction.
                If TypeOf Con.ActiveMagic Is Magic1 Then
                    'стена
                    NewObject.UnderObject = Con.DefaultBackObject
                    ' Facing right: the column X+1, rows Y-1 to Y+1.
                    If Con.myHero.Rotate = Characters.RotateC.Right Then
                        X = Con.myHero.X + 1
                        Y = Con.myHero.Y
                        j = -1
                        Do While j <= 1
                            ' Cells off the map throw on indexing; the empty Catch skips them so
                            ' the rest of the line is still built.
                            Try
                                ' Only walkable cells or characters are replaced. A character is
                                ' killed first so its death and drop logic runs, then it is
                                ' overwritten. All three cells get the same Wall instance.
                                If Con.Map(X, Y + j).InMove Or TypeOf Con.Map(X, Y + j) Is Characters Then
                                    If TypeOf Con.Map(X, Y + j) Is Characters Then KillChar(Con.Map(X, Y + j))
                                    Con.Map(X, Y + j) = NewObject
                                End If
                            Catch ex As Exception
                            End Try
                            j = j + 1
                        Loop
                        ' One column wide and three cells tall, starting one row above the hero.
                        Rectan = New Rectangle(Con.MapX * Con.UnitSize + X * Con.UnitSize, Con.MapY * Con.UnitSize + (Y - 1) * Con.UnitSize, Con.UnitSize, Con.UnitSize * 3)
                        Me.PictureBox1.Invalidate(Rectan)
                    End If

                    ' Facing left: the same pattern on column X-1.
                    If Con.myHero.Rotate = Characters.RotateC.Left Then
                        X = Con.myHero.X - 1
                        Y = Con.myHero.Y
                        j = -1
                        Do While j <= 1
                            Try
                                If Con.Map(X, Y + j).InMove Or TypeOf Con.Map(X, Y + j) Is Characters Then
                                    If TypeOf Con.Map(X, Y + j) Is Characters Then KillChar(Con.Map(X, Y + j))
                                    Con.Map(X, Y + j) = NewObject
                                End If
                            Catch ex As Exception
                            End Try
                            j = j + 1
                        Loop
                        Rectan = New Rectangle(Con.MapX * Con.UnitSize + X * Con.UnitSize, Con.MapY * Con.UnitSize + (Y - 1) * Con.UnitSize, Con.UnitSize, Con.UnitSize * 3)
                        Me.PictureBox1.Invalidate(Rectan)
                    End If

                    ' Facing down or up, the wall is a row of three cells at Y+1 or Y-1, from X-1
                    ' to X+1.
                    If Con.myHero.Rotate = Characters.RotateC.Down Then
                        X = Con.myHero.X
                        Y = Con.myHero.Y + 1
                        j = -1
                        Do While j <= 1
                            Try
                                If Con.Map(X + j, Y).InMove Or TypeOf Con.Map(X + j, Y) Is Characters Then
                                    If TypeOf Con.Map(X + j, Y) Is Characters Then KillChar(Con.Map(X + j, Y))
                                    Con.Map(X + j, Y) = NewObject
                                End If
                            Catch ex As Exception
                            End Try
                            j = j + 1
                        Loop
                        Rectan = New Rectangle(Con.MapX * Con.UnitSize + (X - 1) * Con.UnitSize, Con.MapY * Con.UnitSize + Y * Con.UnitSize, Con.UnitSize * 3, Con.UnitSize)
                        Me.PictureBox1.Invalidate(Rectan)
                    End If
                    If Con.myHero.Rotate = Characters.RotateC.Up Then
                        X = Con.myHero.X
                        Y = Con.myHero.Y - 1
                        j = -1
                        Do While j <= 1
                            Try
                                If Con.Map(X + j, Y).InMove Or TypeOf Con.Map(X + j, Y) Is Characters Then
                                    If TypeOf Con.Map(X + j, Y) Is Characters Then KillChar(Con.Map(X + j, Y))
                                    Con.Map(X + j, Y) = NewObject
                                End If
                            Catch ex As Exception
                            End Try
                            j = j + 1
                        Loop
                        Rectan = New Rectangle(Con.MapX * Con.UnitSize + (X - 1) * Con.UnitSize, Con.MapY * Con.UnitSize + Y * Con.UnitSize, Con.UnitSize * 3, Con.UnitSize)
                        Me.PictureBox1.Invalidate(Rectan)
                    End If

                End If
                ' Map spell: marks visible every cell within Area (7) of the hero, which is at
                ' most a 15x15 block.
                If TypeOf Con.ActiveMagic Is Magic2 Then
                    'карта в областе
                    YS = Con.myHero.Y - Area
                    If YS < 0 Then YS = 0
                    XS = Con.myHero.X - Area
                    If XS < 0 Then XS = 0


                    YE = Con.myHero.Y + Area
                    ' Upper limits are clamped with MapVisible's first dimension on both axes,
                    ' matching the square-map rule.
                    If YE > Con.MapVisible.GetUpperBound(0) Then YE = Con.MapVisible.GetUpperBound(0)

                    XE = Con.myHero.X + Area
                    If XE > Con.MapVisible.GetUpperBound(0) Then XE = Con.MapVisible.GetUpperBound(0)

                    For Y = YS To YE
                        For X = XS To XE
                            Con.MapVisible(X, Y) = True
                        Next
                    Next

                    ' Example: a hero at (3,20) on a 40-cell map gives XS 0, XE 10, YS 13, YE 27,
                    ' so 11x15 cells are repainted.
                    Rectan = New Rectangle(Con.MapX * Con.UnitSize + XS * Con.UnitSize, Con.MapY * Con.UnitSize + YS * Con.UnitSize, (XE - XS + 1) * Con.UnitSize, (YE - YS + 1) * Con.UnitSize)
                    Me.PictureBox1.Invalidate(Rectan)
                End If

                If TypeOf Con.ActiveMagic Is Magic4 Then
                    ' Heal spell: raises LifeEnergy by 30 % of its current value, for example 50
                    ' becomes 65.
                    Con.myHero.LifeEnergy = Con.myHero.LifeEnergy + Con.myHero.LifeEnergy / 100 * 30
                    LabelsInvalidate()
                End If

                ' These steps run for every spell type, even one that matched none of the effects
                ' above.
                Message(UsingObject & Con.ActiveMagic.Description)
                Con.myHero.MagicEnergy = Con.myHero.MagicEnergy - Con.ActiveMagic.MagicEnergy
                ' A UseCount of -100 marks an item with unlimited uses, and it is never
                ' decremented.
                If Con.ActiveMagic.UseCount <> -100 Then
                    Con.ActiveMagic.UseCount = Con.ActiveMagic.UseCount - 1
                    If Con.ActiveMagic.UseCount <= 0 Then
                        ' When uses run out, the item is removed from the inventory with the same
                        ' shift-and-shrink as the quest hand-in.
                        For i = 0 To Con.myHero.Objects.GetUpperBound(0)
                            If Con.myHero.Objects(i) Is Con.ActiveMagic Then
                                El = i
                                Exit For
                            End If
                        Next
                        For i = El To Con.myHero.Objects.GetUpperBound(0) - 1
                            Con.myHero.Objects(i) = Con.myHero.Objects(i + 1)
                        Next
                        ReDim Preserve Con.myHero.Objects(Con.myHero.Objects.GetUpperBound(0) - 1)
                        Con.ActiveMagic = Nothing
                        ' The selection index moves back one place, and not below 0, so it stays
                        ' inside the shorter inventory.
                        Con.NumSelectedObject = Con.NumSelectedObject - 1
                        If Con.NumSelectedObject < 0 Then Con.NumSelectedObject = 0
                    End If
                End If
                Label2Invalidate()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Repaints a TileSize square at the top of PictureBox1, 68 pixels left of its right edge
    ''' (Right - Left is the control's width). UseMagic calls it after the active item or inventory
    ''' changes.
    ''' </summary>
    Sub Label2Invalidate()
        Dim Rect As New Rectangle(PictureBox1.Right - PictureBox1.Left - 68, 0, Con.TileSize, Con.TileSize)
        Me.PictureBox1.Invalidate(Rect)
    End Sub

    ''' <summary>
    ''' Generates a new level. The map is filled with wall, a random path from the left edge to the
    ''' right edge is carved, walls above walkable cells get wall decorations, then rocks, Life and
    ''' Pill items, three enemies and any quest object or boss for this world cell are placed.
    ''' </summary>
    Sub FillLab()
        Con.DefaultBackObject = New Dstone
        Dim i, g As Integer
        ' One instance of each tile type is created and its reference is stored in every cell of
        ' that kind, so each cell of that kind holds the same object.
        Dim OTStair As New Stair
        Dim OTStone As Dstone
        Dim OTWall As New Dwall
        Dim OTWall2 As New Dwall2
        Dim OTTorch As New Dtorch
        Dim OTRing As New Dring
        Dim OTCheat As New Dcheat

        PicBoxBackImage()

        Dim XS, XE, YS, YE As Integer
        Dim ff As Integer

        ''''''''''''''''''''''''''''''''''''''

        Dim PassLength As Integer = 7 'длинна прохода
        Dim DefaultRing As Integer = 10
        Dim DefaultTorch As Integer = 10
        Dim DefaultCheat As Integer = 150
        ' Every cell starts as the shared Dwall.
        For fff = 0 To Con.Map.GetUpperBound(0)
            For ff = 0 To Con.Map.GetUpperBound(0)
                Con.Map(ff, fff) = OTWall
            Next
        Next
        OTStone = New Dstone
        XS = 0
        ' The path starts in column 0 on a random row from 1 to UB-2 (UB is the upper bound), away
        ' from the top and bottom edges.
        YE = 1 + Con.myRnd.Next(Con.Map.GetUpperBound(0) - 2)
        Do
            'попробуем сгенерировать еще один проход
            g = 1 + Con.myRnd.Next(4)
            If g = 1 Then
                'в лево,раз в лево то X начальный + число
                i = 1 + Con.myRnd.Next(PassLength)
                ' Example: UB 29, XS 0, YE 10, i 4 carves (0..4, 10). (0,10) becomes a stair
                ' because it is on the border, (1..4,10) become stone, and XS becomes 4.
                XE = XS + i
                If XE > Con.Map.GetUpperBound(0) Then XE = Con.Map.GetUpperBound(0)
                For CY = YE To YE
                    For CX = XS To XE
                        ' Any carved cell on the map border becomes a stair, so the path's start
                        ' in column 0 and its end in column UB are stairs.
                        If CX = 0 Or CX = Con.Map.GetUpperBound(0) Or CY = 0 Or CY = Con.Map.GetUpperBound(0) Then
                            Con.Map(CX, CY) = OTStair
                        Else
                            Con.Map(CX, CY) = OTStone
                        End If
                    Next
                Next
                XS = XE
                ' Only a segment that increases X can end the loop, so the path always runs until
                ' it reaches the last column.
                If XS >= Con.Map.GetUpperBound(0) Then Exit Do
            End If
            If g = 2 Then
                'в верх
                i = 1 + Con.myRnd.Next(PassLength)
                ' The segment runs from row YE to YE+i in the current column, clamped to the last
                ' row; YE then follows it.
                YS = YE + i
                If YS > Con.Map.GetUpperBound(0) Then YS = Con.Map.GetUpperBound(0)
                For CX = XS To XS
                    For CY = YE To YS
                        If CX = 0 Or CX = Con.Map.GetUpperBound(0) Or CY = 0 Or CY = Con.Map.GetUpperBound(0) Then
                            Con.Map(CX, CY) = OTStair
                        Else
                            Con.Map(CX, CY) = OTStone
                        End If
                    Next
                Next
                YE = YS
            End If
            If g = 3 Then
                'в право
                i = 1 + Con.myRnd.Next(PassLength)
                ' Moves back toward column 0, clamped there; the path may return to the left edge
                ' and keep going.
                XE = XS - i
                If XE < 0 Then XE = 0
                For CY = YE To YE
                    For CX = XS To XE Step -1
                        If CX = 0 Or CX = Con.Map.GetUpperBound(0) Or CY = 0 Or CY = Con.Map.GetUpperBound(0) Then
                            Con.Map(CX, CY) = OTStair
                        Else
                            Con.Map(CX, CY) = OTStone
                        End If
                    Next
                Next
                XS = XE
            End If
            If g = 4 Then
                'в низ
                i = 1 + Con.myRnd.Next(PassLength)
                ' Moves toward row 0, clamped there.
                YS = YE - i
                If YS < 0 Then YS = 0
                For CX = XS To XS
                    For CY = YE To YS Step -1
                        If CX = 0 Or CX = Con.Map.GetUpperBound(0) Or CY = 0 Or CY = Con.Map.GetUpperBound(0) Then
                            Con.Map(CX, CY) = OTStair
                        Else
                            Con.Map(CX, CY) = OTStone
                        End If
                    Next
                Next
                YE = YS
            End If
        Loop

        ' The decoration pass runs after all carving, so it sees the final layout.
        For CY = 0 To Con.Map.GetUpperBound(0)
            For CX = 0 To Con.Map.GetUpperBound(0)
                If CY > 0 Then
                    ' Any wall directly above a walkable cell becomes Dwall2. Ring (1 in 10),
                    ' torch (1 in 10) and hint sign (1 in 150) are rolled in turn, and a later hit
                    ' replaces an earlier one.
                    If Con.Map(CX, CY).InMove And TypeOf Con.Map(CX, CY - 1) Is Dwall Then
                        Con.Map(CX, CY - 1) = OTWall2
                        i = 1 + Con.myRnd.Next(DefaultRing)
                        If i = 1 Then
                            Con.Map(CX, CY - 1) = OTRing
                            ' Because OTRing is shared, this sets UnderObject on the one ring used
                            ' for every ring cell; every time it is OTWall2.
                            Con.Map(CX, CY - 1).UnderObject = OTWall2
                        End If
                        i = 1 + Con.myRnd.Next(DefaultTorch)
                        If i = 1 Then
                            Con.Map(CX, CY - 1) = OTTorch
                            Con.Map(CX, CY - 1).UnderObject = OTWall2
                        End If

                        i = 1 + Con.myRnd.Next(DefaultCheat)
                        If i = 1 Then
                            Con.Map(CX, CY - 1) = OTCheat
                            Con.Map(CX, CY - 1).UnderObject = OTWall2
                        End If
                    End If
                End If
            Next
        Next


        Dim XX, YY As Integer
        Dim MyTemp As Unit


        ' Rock count is the map size divided by 3, rounded by CInt to the nearest even integer on
        ' a tie. Example: a 30-cell map gives 10 rocks.
        For i = 1 To CInt(Con.Map.GetLength(0) / 3)
            ' Random.Next(n) returns 0..n-1, so positions fall in 1..size-3 and never on the outer
            ' edge.
            XX = 1 + Con.myRnd.Next(Con.Map.GetLength(0) - 3)
            YY = 1 + Con.myRnd.Next(Con.Map.GetLength(0) - 3)
            If Con.Map(XX, YY).InMove Then
                MyTemp = Con.Map(XX, YY)
                Con.Map(XX, YY) = New Rock
                Con.Map(XX, YY).UnderObject = MyTemp
            Else
                ' A non-walkable pick decrements the counter so the same pass repeats; the loop
                ' ends only after the full number of rocks is placed.
                i = i - 1
            End If
        Next


        ' Life items: size/10 of them. Example: 25/10 = 2.5, which CInt rounds to 2. Each one
        ' keeps the tile it covers in UnderObject.
        For i = 1 To CInt(Con.Map.GetLength(0) / 10)
            XX = 1 + Con.myRnd.Next(Con.Map.GetLength(0) - 3)
            YY = 1 + Con.myRnd.Next(Con.Map.GetLength(0) - 3)
            If Con.Map(XX, YY).InMove Then
                MyTemp = Con.Map(XX, YY)
                Con.Map(XX, YY) = New Life
                Con.Map(XX, YY).UnderObject = MyTemp
            Else
                i = i - 1
            End If
        Next


        ' Pill items: placed the same way and in the same number as Life.
        For i = 1 To CInt(Con.Map.GetLength(0) / 10)
            XX = 1 + Con.myRnd.Next(Con.Map.GetLength(0) - 3)
            YY = 1 + Con.myRnd.Next(Con.Map.GetLength(0) - 3)
            If Con.Map(XX, YY).InMove Then
                MyTemp = Con.Map(XX, YY)
                Con.Map(XX, YY) = New Pill
                Con.Map(XX, YY).UnderObject = MyTemp
            Else
                i = i - 1
            End If
        Next

        ' The three standard enemies are added through AddCharacter.
        AddCharacter(New Enemy5)
        AddCharacter(New Enemy4)
        AddCharacter(New Enemy6)

        ' EnemyCount is taken here, before a quest boss may be appended below, so a boss added
        ' later is not counted in it.
        Con.EnemyCount = Con.Characters.GetLength(0)
        'добавили задание

        If Con.HaveQuest Then
            ' The quest object is placed only when one is set and this map is the quest's world
            ' cell.
            If Con.Quests(Con.NumActiveQuest).TargetObject Is Nothing Then
            Else
                If Con.WorldX = Con.Quests(Con.NumActiveQuest).InWorldX And Con.WorldY = Con.Quests(Con.NumActiveQuest).InWorldY Then
                    ' A one-pass loop that repeats through the i = i - 1 retry until a walkable
                    ' cell is found.
                    For i = 1 To 1
                        XX = 1 + Con.myRnd.Next(Con.Map.GetLength(0) - 3)
                        YY = 1 + Con.myRnd.Next(Con.Map.GetLength(0) - 3)
                        If Con.Map(XX, YY).InMove Then
                            MyTemp = Con.Map(XX, YY)
                            Con.Map(XX, YY) = Con.Quests(Con.NumActiveQuest).TargetObject
                            Con.Map(XX, YY).UnderObject = MyTemp
                        Else
                            i = i - 1
                        End If
                    Next
                End If
            End If
            ' Checked apart from the object placement above, so a KillBoss quest that also has a
            ' target object gets both.
            If Con.Quests(Con.NumActiveQuest).TypeQuest = QuestsClass.TypeQ.KillBoss Then
                If Con.WorldX = Con.Quests(Con.NumActiveQuest).InWorldX And Con.WorldY = Con.Quests(Con.NumActiveQuest).InWorldY Then
                    For i = 1 To 1
                        XX = 1 + Con.myRnd.Next(Con.Map.GetLength(0) - 3)
                        YY = 1 + Con.myRnd.Next(Con.Map.GetLength(0) - 3)
                        If Con.Map(XX, YY).InMove Then
                            Dim Boss As Characters = Con.Quests(Con.NumActiveQuest).TargetBoss
                            Boss.Rotate = Characters.RotateC.Right
                            Boss.X = XX
                            Boss.Y = YY
                            ' The boss keeps the cell it covers, like the other placed units, so
                            ' that cell can be restored when the boss leaves it or dies.
                            Boss.UnderObject = Con.Map(Boss.X, Boss.Y)
                            Con.Map(Boss.X, Boss.Y) = Boss
                            ' Grows Characters by one element and puts the boss in the new last
                            ' slot.
                            ReDim Preserve Con.Characters(Con.Characters.GetLength(0))
                            Con.Characters(Con.Characters.GetLength(0) - 1) = Boss
                        Else
                            i = i - 1
                        End If
                    Next
                End If
            End If
        End If

    End Sub

End Class
