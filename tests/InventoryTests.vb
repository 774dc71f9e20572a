''' <summary>
''' The Inventory and Shop windows.
''' </summary>
Public Class InventoryTests
    ''' <summary>
    ''' Index 0, the starting fire, is always kept, so the carried items sit at indexes 1 and up.
    ''' </summary>
    Private Shared Sub Carry(ByVal ParamArray Items As Objects())
        Hero.Objects = {Hero.Objects(0)}.Concat(Items).ToArray()
    End Sub

    ''' <summary>
    ''' Opens the inventory with the I key, moves to the item with the arrow keys, confirms it with
    ''' Enter and again in InventoryInfo.
    ''' </summary>
    Private Shared Function Choose(ByVal Num As Integer) As List(Of Form)
        ' Answer is given each modal window as it appears. In Inventory the cursor moves Num
        ' places right from where it stands, and Enter opens InventoryInfo, whose Enter then
        ' confirms. The returned list names both windows in the order they opened.
        Return Run(Sub() Press(Keys.I), Sub(F)
                                            If TypeOf F Is Inventory Then
                                                For I As Integer = 1 To Num
                                                    Press(Keys.Right, F)
                                                Next
                                                Press(Keys.Enter, F)
                                            ElseIf TypeOf F Is InventoryInfo Then
                                                Press(Keys.Enter, F)
                                            End If
                                        End Sub)
    End Function

    ''' <summary>
    ''' The expectations show that the cursor starts at the current selection: three Choose(1) calls
    ''' step through indexes 1, 2 and 3, and Choose(5) from index 3 stops at 3, the last index. The
    ''' ring at index 3 becomes the active fire only after experience is raised to 0.6. When Carry
    ''' shrinks the list to two items, the cursor lands on index 1, the gold, and the active fire
    ''' stays the ring.
    ''' </summary>
    <Fact>
    Public Sub ChoosingAnItemEquipsIt()
        Fresh()
        Carry(New Shield1, New Magic4, New Ammo2)
        Assert.Equal({"Inventory", "InventoryInfo"}, Choose(1).Select(Function(F) F.GetType().Name))
        Assert.Same(Hero.Objects(1), Con.ActiveShield)
        Assert.Same(Hero.Objects(1), Con.SelectedObject)
        Choose(1)
        Assert.Same(Hero.Objects(2), Con.ActiveMagic)
        Choose(1)
        Assert.Same(Hero.Objects(3), Con.SelectedObject)
        Assert.Same(Hero.Objects(0), Con.ActiveFire)
        Hero.Experience = 0.6
        Choose(0)
        Assert.Same(Hero.Objects(3), Con.ActiveFire)
        Choose(5)
        Assert.Equal(3, Con.NumSelectedObject)
        Carry(New Gold)
        Choose(1)
        Assert.Same(Hero.Objects(1), Con.SelectedObject)
        Assert.IsType(Of Ammo2)(Con.ActiveFire)
    End Sub

    ''' <summary>
    ''' A left click just inside Cell(1, 0) selects slot 1 and should show the shield's description
    ''' in Label1. The test expects two windows in all, the second an InventoryInfo showing a weight
    ''' of 5.
    ''' </summary>
    <Fact>
    Public Sub ClickingAnItemOpensItsInfo()
        Fresh()
        Carry(New Shield1)
        Dim Dialogs As List(Of Form) = Run(Sub() Main.MenuItem12.PerformClick(), Sub(F)
                                                                                     If TypeOf F Is Inventory Then
                                                                                         Dim Box As PictureBox = CType(F, Inventory).PictureBox2
                                                                                         Dim Cell As Rectangle = Inventory.Cell(1, 0)
                                                                                         Click(Box, Cell.X + 1, Cell.Y + 1)
                                                                                         Assert.Equal(New Shield1().Description, CType(F, Inventory).Label1.Text)
                                                                                     ElseIf TypeOf F Is InventoryInfo Then
                                                                                         Assert.Equal(Strings.Weight & "5", CType(F, InventoryInfo).Weight.Text)
                                                                                     End If
                                                                                 End Sub)
        Assert.Equal(2, Dialogs.Count)
        Assert.Same(Hero.Objects(1), Con.SelectedObject)
    End Sub

    ''' <summary>
    ''' Walks into the shop and buys the item Num places to the right of the first.
    ''' </summary>
    Private Shared Function Buy(ByVal Num As Integer) As List(Of Form)
        ' Beside(1, 0) puts the shop at (11, 10). Walking right into it opens the Shop window
        ' instead of moving the hero, which is why he stays at X 10.
        Return Run(Sub()
                       Clearing()
                       Beside(1, 0, New ShopClass)
                       Main.HeroRight()
                   End Sub, Sub(F)
                                ' Up is pressed before Num Right presses, so Num counts places
                                ' from the first item of ShopObjectsCurrent.
                                If TypeOf F Is Shop Then
                                    Press(Keys.Up, F)
                                    For I As Integer = 1 To Num
                                        Press(Keys.Right, F)
                                    Next
                                    Press(Keys.Enter, F)
                                End If
                            End Sub)
    End Function

    ''' <summary>
    ''' Place is the shield's index in the shop's stock. Each purchase should cost its price and add
    ''' a new Shield1 instance, while the stock instance stays in SelectedObjectShop. After two
    ''' purchases the hero has three objects: the starting fire and two distinct shields.
    ''' </summary>
    <Fact>
    Public Sub BuyingTakesThePriceAndAddsANewItem()
        Fresh()
        Con.Money = 500
        Dim Shield As Objects = Objects.ShopObjectsCurrent.Cast(Of Objects).First(Function(O) TypeOf O Is Shield1)
        Dim Place As Integer = Objects.ShopObjectsCurrent.IndexOf(Shield)
        Assert.IsType(Of Shop)(Buy(Place).Single())
        Assert.Equal(500 - Shield.Money, Con.Money)
        Assert.IsType(Of Shield1)(Hero.Objects.Last())
        Assert.NotSame(Shield, Hero.Objects.Last())
        Assert.Same(Shield, Con.SelectedObjectShop)
        Buy(Place)
        Assert.Equal(500 - 2 * Shield.Money, Con.Money)
        Assert.Equal(3, Hero.Objects.Length)
        Assert.NotSame(Hero.Objects(1), Hero.Objects(2))
        Assert.Equal(10, Hero.X)
    End Sub

    ''' <summary>
    ''' With 50 gold the first item is silently not bought. With 1000 gold but strength 15 a message
    ''' box refuses it. In both cases money and objects stay unchanged, and the hero never stands on
    ''' the shop.
    ''' </summary>
    <Fact>
    Public Sub TooLittleGoldOrStrengthBuysNothing()
        Fresh()
        Con.Money = 50
        Buy(0)
        Assert.Equal(50, Con.Money)
        Assert.Single(Hero.Objects)
        Con.Money = 1000
        Hero.Streight = 15
        Dim Dialogs As List(Of Form) = Buy(0)
        Assert.True(IsMessage(Dialogs.Last()))
        Assert.Equal(1000, Con.Money)
        Assert.Single(Hero.Objects)
        Assert.IsType(Of Back1)(Hero.UnderObject)
    End Sub
End Class
