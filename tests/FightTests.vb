''' <summary>
''' The hero's attack and what the enemies do each tick.
''' </summary>
Public Class FightTests
    ''' <summary>
    ''' Clearing puts the hero at (10, 10), so Beside(1, 0) puts the wolf at (11, 10), right beside
    ''' him. Press, the timer ticks and the asserts all run inside one Run, on the UI thread.
    ''' </summary>
    <Fact>
    Public Sub SpaceHitsAnEnemyInRangeWithTheActiveRing()
        Fresh()
        Run(Sub()
                Clearing()
                Dim Wolf As Enemy1 = Beside(1, 0, New Enemy1)
                Dim Life As Integer = Wolf.LifeEnergy
                ' Space only starts the attack, which the test checks at once through
                ' Hero.IsAttack. The damage lands on a CharTimer tick, so the timer is started and
                ' the test pumps until the wolf's life drops.
                Press(Keys.Space)
                Assert.True(Hero.IsAttack)
                Main.CharTimer.Enabled = True
                Pump(Function() Wolf.LifeEnergy < Life)
                ' The wolf is expected to lose exactly the Power of one Ammo1, the fire the new
                ' game starts with.
                Assert.Equal(Life - New Ammo1().Power, Wolf.LifeEnergy)
            End Sub)
    End Sub

    ''' <summary>
    ''' Near stands at (11, 11), diagonal to the hero, and Far at (8, 10), two cells left. With the
    ''' starting fire an attack on Far changes nothing, but with Ammo3 active the same call takes
    ''' 15, so the active fire decides how far an attack reaches.
    ''' </summary>
    <Fact>
    Public Sub AttackReachesTheRadiusAndTheLastKillGivesExperience()
        Fresh()
        Run(Sub()
                Clearing()
                Dim Near As Enemy1 = Beside(1, 1, New Enemy1)
                Dim Far As Enemy1 = Beside(-2, 0, New Enemy1)
                Dim Life As Integer = Far.LifeEnergy
                Con.Selected = Far
                Main.Attack()
                Assert.Equal(Life, Far.LifeEnergy)
                Con.ActiveFire = New Ammo3
                Main.Attack()
                Assert.Equal(Life - 15, Far.LifeEnergy)
                ' At 5 life, one Ammo3 hit of 15 kills Near. Its map cell at (11, 11) must then
                ' hold a different unit, and the dead object must show DeadChar and no longer
                ' count as an enemy.
                Near.LifeEnergy = 5
                Con.Selected = Near
                Main.Attack()
                Assert.True(Near.Dead)
                Assert.Equal(Strings.DeadChar, Near.Description)
                Assert.False(Near.Enemy)
                Assert.NotSame(Near, Con.Map(11, 11))
                ' Killing Near, while Far still lives, leaves experience at 0 and strength at the
                ' Fresh value of 80. Only the last kill, Far, raises them, to 0.2 and 96. A
                ' further attack on the dead Far adds nothing.
                Assert.Equal({0.0, 80.0}, {Hero.Experience, Hero.Streight})
                Far.LifeEnergy = 1
                Con.Selected = Far
                Main.Attack()
                Assert.Equal({0.2, 96.0}, {Hero.Experience, Hero.Streight})
                Main.Attack()
                Assert.Equal(0.2, Hero.Experience)
                ' With experience at 1, the loop places and kills a one-life wolf at (10, 11) up
                ' to 100 times, until that cell holds an Objects drop. The drop is expected to
                ' carry more than 25 money or more than 100 magic energy.
                Hero.Experience = 1
                Dim Drop As Objects = Nothing
                For I As Integer = 1 To 100
                    Dim Wolf As Enemy1 = Beside(0, 1, New Enemy1)
                    Wolf.LifeEnergy = 1
                    Wolf.Power = 9
                    Con.Selected = Wolf
                    Main.Attack()
                    Drop = TryCast(Con.Map(10, 11), Objects)
                    If Drop IsNot Nothing Then Exit For
                Next
                Assert.True(Drop.Money > 25 Or Drop.MagicEnergy > 100)
            End Sub)
    End Sub

    ''' <summary>
    ''' CharTimer runs only until the wolf's first hit and is stopped before the snake's direct
    ''' Attack, so the later sum holds just one wolf hit. The wolf is expected to hit without
    ''' moving, since it is already in reach at X 11.
    ''' </summary>
    <Fact>
    Public Sub EnemyInItsRadiusHitsTheHeroLessTheShield()
        Fresh()
        Run(Sub()
                Clearing()
                Dim Wolf As Enemy1 = Beside(1, 0, New Enemy1)
                Hero.LifeEnergy = 100
                Main.CharTimer.Enabled = True
                Pump(Function() Hero.LifeEnergy < 100)
                Main.CharTimer.Enabled = False
                Assert.Equal(100 - Wolf.Power, Hero.LifeEnergy)
                Assert.Equal(11, Wolf.X)
                Con.ActiveShield = New Shield1
                Dim Snake As Enemy4 = Beside(-1, 0, New Enemy4)
                Snake.Attack()
                ' With Shield1 active the snake's hit costs its Power minus 1. For example, a
                ' Power of 4 would cost 3 life.
                Assert.Equal(100 - Wolf.Power - (Snake.Power - 1), Hero.LifeEnergy)
                ' X 13 is three cells from the hero, so Attack must return False and do no damage.
                Snake.X = 13
                Assert.False(Snake.Attack())
            End Sub)
    End Sub

    ''' <summary>
    ''' Hunter starts at (14, 10), four cells away, and Weak at (10, 8) with one life and Agression
    ''' 0.5. On the same ticks the hunter is expected to step closer, to X 13, while the weak one
    ''' steps away, to Y 7.
    ''' </summary>
    <Fact>
    Public Sub EnemiesChaseOrFleeAndLifeAndMovementCome()
        Fresh()
        Run(Sub()
                Clearing()
                Dim Hunter As Enemy1 = Beside(4, 0, New Enemy1)
                Dim Weak As Enemy1 = Beside(0, -2, New Enemy1)
                Weak.LifeEnergy = 1
                Weak.Agression = 0.5
                Main.CharTimer.Enabled = True
                Pump(Function() Hunter.X <> 14)
                Main.CharTimer.Enabled = False
                Assert.Equal(13, Hunter.X)
                Assert.Equal(7, Weak.Y)
                Hero.LifeEnergy = 50
                Hero.MoveEnergy = 50
                Hunter.LifeEnergy = Hunter.MaxLifeEnergy - 20
                ' Quiet only disables the timers and never resets an interval. So each shortened
                ' interval is put back, to 10000 and 2000, before the shared MainForm is used by
                ' later tests.
                Main.Timer1.Interval = 20
                Main.Timer1.Enabled = True
                Pump(Function() Hero.LifeEnergy > 50)
                Main.Timer1.Enabled = False
                Main.Timer1.Interval = 10000
                Main.Timer2.Interval = 20
                Main.Timer2.Enabled = True
                Pump(Function() Hero.MoveEnergy > 50)
                Main.Timer2.Enabled = False
                Main.Timer2.Interval = 2000
                Assert.Equal(60, Hero.LifeEnergy)
                Assert.Equal(55, Hero.MoveEnergy)
                ' Timer1 is expected to give the hero 10 life (50 to 60) and the hunter a tenth of
                ' its maximum, for example 80 to 90 with a maximum of 100. Timer2 gives 5 move
                ' energy (50 to 55).
                Assert.Equal(CInt(Hunter.MaxLifeEnergy - 20 + Hunter.MaxLifeEnergy * 0.1), Hunter.LifeEnergy)
            End Sub)
    End Sub
End Class
