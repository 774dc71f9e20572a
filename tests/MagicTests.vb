''' <summary>
''' The active spell, cast with Ctrl.
''' </summary>
Public Class MagicTests
    ''' <summary>
    ''' Appends the spell and makes it active directly, without the inventory windows.
    ''' </summary>
    Private Shared Function Learn(ByVal Spell As ObjectMagic) As ObjectMagic
        ReDim Preserve Hero.Objects(Hero.Objects.Length)
        Hero.Objects(Hero.Objects.Length - 1) = Spell
        Con.ActiveMagic = Spell
        Return Spell
    End Function

    ''' <summary>
    ''' Index 1 is the potion, so Ctrl casts it: life goes from 50 to 65. The spent potion must then
    ''' leave the inventory, clearing ActiveMagic and moving the selection back to 0, the only item
    ''' left.
    ''' </summary>
    <Fact>
    Public Sub CtrlHealsAndTheSpentPotionLeavesTheInventory()
        Fresh()
        Run(Sub()
                Clearing()
                Learn(New Magic4)
                Con.NumSelectedObject = 1
                Hero.LifeEnergy = 50
                Press(Keys.ControlKey)
                Assert.Equal(65, Hero.LifeEnergy)
                Assert.Null(Con.ActiveMagic)
                Assert.IsType(Of Ammo1)(Hero.Objects.Single())
                Assert.Equal(0, Con.NumSelectedObject)
            End Sub)
        Assert.Contains(Strings.UsingObject & New Magic4().Description, Con.History)
    End Sub

    ''' <summary>
    ''' The hero faces right from (10, 10), so Magic1 fills the column (11, 9) to (11, 11) with
    ''' walls, killing the snake at (11, 9). It costs 10 magic (30 to 20). Magic2 then costs the
    ''' remaining 20 and should reveal (17, 3), seven cells off on each axis, but not (18, 10),
    ''' eight cells off. A third cast with 0 magic changes nothing.
    ''' </summary>
    <Fact>
    Public Sub WallAndLightSpendMagicAndUses()
        Fresh()
        Run(Sub()
                Clearing()
                Dim Snake As Enemy4 = Beside(1, -1, New Enemy4)
                Dim Wall As ObjectMagic = Learn(New Magic1)
                Hero.MagicEnergy = 30
                Hero.Rotate = Characters.RotateC.Right
                Main.UseMagic()
                Assert.All({Con.Map(11, 9), Con.Map(11, 10), Con.Map(11, 11)}, Sub(U) Assert.IsType(Of Wall)(U))
                Assert.True(Snake.Dead)
                Assert.Equal({20, 3}, {Hero.MagicEnergy, Wall.UseCount})
                Dim Light As ObjectMagic = Learn(New Magic2)
                Con.MapVisible(17, 3) = False
                Con.MapVisible(18, 10) = False
                Main.UseMagic()
                Assert.True(Con.MapVisible(17, 3))
                Assert.False(Con.MapVisible(18, 10))
                Assert.Equal({0, 1}, {Hero.MagicEnergy, Light.UseCount})
                Main.UseMagic()
                Assert.Equal({0, 1}, {Hero.MagicEnergy, Light.UseCount})
            End Sub)
    End Sub
End Class
