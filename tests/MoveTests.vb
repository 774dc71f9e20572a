''' <summary>
''' Moving the hero, travelling between areas, finding him and the mini-map.
''' </summary>
Public Class MoveTests
    ''' <summary>
    ''' The key is released at once, so after reaching X 11 the full three-second Pump(False) checks
    ''' that the hero takes only one step. Fog should then lift around the new cell, for example at
    ''' (12, 11).
    ''' </summary>
    <Fact>
    Public Sub ArrowKeyStepsOnceAndLiftsTheFog()
        Fresh()
        Run(Sub()
                Clearing()
                Main.HeroMoveTimer.Enabled = True
                Press(Keys.Right)
                Pump(Function() Hero.X = 11)
                Pump(Function() False)
                Assert.Equal(11, Hero.X)
                Assert.Same(Hero, Con.Map(11, 10))
                Assert.IsType(Of Back1)(Con.Map(10, 10))
                Assert.True(Con.MapVisible(12, 11))
                Assert.Equal(Characters.RotateC.Right, Hero.Rotate)
                Main.PictureBox7.Focus()
                ' A click near the top left of PictureBox7 is expected to move the hero up one
                ' row, to Y 9.
                Click(Main.PictureBox7, 1, 1)
                Pump(Function() Hero.Y = 9)
                Assert.Equal(9, Hero.Y)
            End Sub)
    End Sub

    ''' <summary>
    ''' Each step's cost is read from the changes: Back5 costs 2 move energy (100 to 98), and Rock
    ''' costs 2 life and 9 move energy (98 to 89). A new game starts with 150 money. The ring is
    ''' taken into the inventory, and stepping back off leaves on its cell what lay under the ring.
    ''' </summary>
    <Fact>
    Public Sub StepPaysTheTileAndPicksUpWhatLiesThere()
        Fresh()
        Run(Sub()
                Clearing()
                Hero.LifeEnergy = 100
                Hero.MoveEnergy = 100
                Beside(1, 0, New Back5)
                Main.HeroRight()
                Assert.Equal(98, Hero.MoveEnergy)
                Beside(1, 0, New Rock)
                Main.HeroRight()
                Assert.Equal({98, 89}, {Hero.LifeEnergy, Hero.MoveEnergy})
                Dim Gold As Gold = Beside(0, 1, New Gold)
                Main.HeroDown()
                Assert.Equal(150 + Gold.Money, Con.Money)
                Dim Pill As Pill = Beside(-1, 0, New Pill)
                Main.HeroLeft()
                Assert.Equal(89 + Pill.MoveEnergy, Hero.MoveEnergy)
                Dim Ring As Ammo2 = Beside(0, -1, New Ammo2)
                Main.HeroUp()
                Assert.Same(Ring, Hero.Objects.Last())
                Main.HeroDown()
                Assert.Same(Ring.UnderObject, Con.Map(Hero.X, Hero.Y - 1))
            End Sub)
        Assert.Contains(Strings.TakeObject + New Ammo2().Description, Con.History)
    End Sub

    ''' <summary>
    ''' The wall and the water both block, so the hero stays at (10, 10). SetPosition refuses cells
    ''' off the map, and a unit's X and Y setters clamp to the map, -1 to 0 and past the end to the
    ''' upper bound. At strength 25 the hero steps onto the Ammo3 but cannot lift it: one message
    ''' box shows, and the item stays under him.
    ''' </summary>
    <Fact>
    Public Sub WallsAndWaterBlockAndATooHeavyItemStays()
        Fresh()
        Dim Heavy As Ammo3 = Nothing
        Dim Dialogs As List(Of Form) = Run(Sub()
                                               Clearing()
                                               Beside(1, 0, New Wallv)
                                               Beside(-1, 0, New Water)
                                               Main.HeroRight()
                                               Main.HeroLeft()
                                               Assert.Equal({10, 10}, {Hero.X, Hero.Y})
                                               Assert.False(Hero.SetPosition(-1, 10))
                                               Assert.False(Hero.SetPosition(10, Con.Map.GetLength(0)))
                                               Dim Wolf As New Enemy1
                                               Wolf.X = -1
                                               Wolf.Y = -1
                                               Assert.Equal({0, 0}, {Wolf.X, Wolf.Y})
                                               Wolf.X = Con.Map.GetLength(0) + 5
                                               Assert.Equal(Con.Map.GetUpperBound(0), Wolf.X)
                                               Hero.Streight = 25
                                               Heavy = Beside(0, 1, New Ammo3)
                                               Main.HeroDown()
                                           End Sub)
        Assert.True(IsMessage(Dialogs.Single()))
        Assert.Single(Hero.Objects)
        Assert.Same(Heavy, Hero.UnderObject)
    End Sub

    ''' <summary>
    ''' With MapX 0 the hero stands at column EndX - 1. Stepping right should scroll so that MapX
    ''' becomes 1 - EndX, which puts the hero at screen column 1, since EndX + (1 - EndX) = 1. F
    ''' then recentres him from a view scrolled far off.
    ''' </summary>
    <Fact>
    Public Sub ViewScrollsAndFindHeroCentresIt()
        Fresh()
        Run(Sub()
                Clearing()
                Con.MapX = 0
                Hero.X = Con.EndX - 1
                Con.Map(Hero.X, Hero.Y) = Hero
                Beside(1, 0, New Back1)
                Main.HeroRight()
                Assert.Equal(1 - Con.EndX, Con.MapX)
                Con.MapX = -40
                Press(Keys.F)
                Assert.InRange(Hero.X + Con.MapX, 1, Con.EndX - 1)
            End Sub)
    End Sub

    ''' <summary>
    ''' Leaving by the right edge goes to world (1, 0), and World column 1 records x 1, y 0 and that
    ''' area's seed. Returning to (0, 0) rebuilds it from seed 0 with the same layout and city name.
    ''' Going east again rebuilds the stored area, and World still has only two columns.
    ''' </summary>
    <Fact>
    Public Sub LeavingAnAreaAndComingBackRebuildsIt()
        Fresh()
        Run(Sub()
                Dim Before As String = Snapshot()
                Dim City As String = Con.CityName
                PutHero(Con.Map.GetUpperBound(0), 10)
                Main.HeroRight()
                Assert.Equal(1, Con.WorldX)
                Assert.Equal({1, 0, Con.RandValue}, {Con.World(0, 1), Con.World(1, 1), Con.World(2, 1)})
                Assert.Contains(Strings.NewMap + Con.CityName + " (1, 0)", Con.History)
                Dim There As String = Snapshot()
                PutHero(0, 10)
                Main.HeroLeft()
                Assert.Equal(0, Con.RandValue)
                Assert.Equal(Before, Snapshot())
                Assert.Equal(City, Con.CityName)
                PutHero(Con.Map.GetUpperBound(0), 10)
                Main.HeroRight()
                Assert.Equal(There, Snapshot())
                Assert.Equal(1, Con.World.GetUpperBound(1))
            End Sub)
    End Sub

    ''' <summary>
    ''' Only type names are compared, because each rebuild makes new unit instances.
    ''' </summary>
    Private Shared Function Snapshot() As String
        Return String.Join(",", Con.Map.Cast(Of Unit).Select(Function(U) U.GetType().Name))
    End Function

    ''' <summary>
    ''' M toggles the mini-map. A click at its bottom right corner scrolls to the far edge, where
    ''' -MapX = GetLength(0) - 1 - EndX, and a click at (0, 0) scrolls back to MapX 0.
    ''' </summary>
    <Fact>
    Public Sub MiniMapKeyAndClick()
        Fresh()
        Run(Sub()
                Con.ShowMap = False
                Press(Keys.M)
                Assert.True(Con.ShowMap)
                Assert.True(Main.PictureBox2.Visible)
                Click(Main.PictureBox2, Main.PictureBox2.Width - 1, Main.PictureBox2.Height - 1)
                Assert.Equal(Con.Map.GetLength(0) - 1 - Con.EndX, -Con.MapX)
                Click(Main.PictureBox2, 0, 0)
                Assert.Equal(0, Con.MapX)
                Press(Keys.M)
                Assert.False(Con.ShowMap)
                Assert.False(Main.PictureBox2.Visible)
            End Sub)
    End Sub
End Class
