''' <summary>
''' The game is saved when the hero leaves an area, restored from the menu and after his death.
''' </summary>
Public Class SaveTests
    ''' <summary>
    ''' Puts the hero on the map's last column at row 10 and steps right, so the move crosses the
    ''' area's right edge; the tests below use this to change area and trigger the save.
    ''' </summary>
    Private Shared Sub LeaveRight()
        PutHero(Con.Map.GetUpperBound(0), 10)
        Main.HeroRight()
    End Sub

    <Fact>
    Public Sub LeavingAnAreaSavesOnlyWhenRegistered()
        Fresh()
        ' Deleting the file first means the later Exists checks show that this test's leave wrote
        ' it, not an earlier run.
        IO.File.Delete(SaveFile)
        Run(AddressOf LeaveRight)
        Assert.False(IO.File.Exists(SaveFile))
        ' An unregistered leave must neither write the file nor add the save message to the
        ' history.
        Assert.DoesNotContain(Strings.DidSave, Con.History)
        Run(Sub()
                Con.Registred = True
                LeaveRight()
            End Sub)
        Assert.True(IO.File.Exists(SaveFile))
        Assert.Contains(Strings.DidSave, Con.History)
        ' Each leave adds one to WorldX, so three leaves from the fresh area give 3, the value
        ' saved here; LoadGame must read it back without a dialog, overwriting the 9, and keep the
        ' empty second inventory slot.
        Dim Dialogs As List(Of Form) = Run(Sub()
                                               Hero.Objects = {Hero.Objects(0), Nothing}
                                               LeaveRight()
                                               Con.WorldX = 9
                                               Main.LoadGame()
                                           End Sub)
        Assert.Empty(Dialogs)
        Assert.Equal({3, 2}, {Con.WorldX, Hero.Objects.Length})
        Assert.Null(Hero.Objects(1))
    End Sub

    <Fact>
    Public Sub RestoreGivesBackTheSavedGame()
        Fresh()
        Dim Expected As Object() = Nothing
        ' State takes a snapshot of what a save must round-trip: the position, RandValue, hero
        ' position and energies, money, registration, each object's type name with its use count,
        ' the slots of the active fire, shield and magic (IndexOf gives -1 for none), and the
        ' flattened World table.
        Dim State As Func(Of Object()) = Function() New Object() {Con.WorldX, Con.WorldY, Con.RandValue, Hero.X, Hero.Y,
            Hero.LifeEnergy, Hero.MoveEnergy, Hero.MagicEnergy, Hero.Experience, Con.Money, Con.Registred,
            String.Join(",", Hero.Objects.Select(Function(O) O.GetType().Name & O.UseCount)),
            Array.IndexOf(Hero.Objects, Con.ActiveFire), Array.IndexOf(Hero.Objects, Con.ActiveShield),
            Array.IndexOf(Hero.Objects, Con.ActiveMagic), String.Join(",", Con.World.Cast(Of Integer))}
        ' A registered save with a shield and a magic of UseCount 2, both made active; then every
        ' field is spoiled before the menu restore.
        Dim Dialogs As List(Of Form) = Run(Sub()
                                               Con.Registred = True
                                               Con.Money = 321
                                               Hero.Experience = 0.5
                                               Hero.MagicEnergy = 44
                                               ' ReDim Preserve grows the inventory to three slots
                                               ' and keeps the first object.
                                               ReDim Preserve Hero.Objects(2)
                                               Hero.Objects(1) = New Shield1
                                               Hero.Objects(2) = New Magic1
                                               Hero.Objects(2).UseCount = 2
                                               Con.ActiveShield = Hero.Objects(1)
                                               Con.ActiveMagic = Hero.Objects(2)
                                               LeaveRight()
                                               Expected = State()
                                               Con.Money = 0
                                               Hero.LifeEnergy = 1
                                               Hero.Experience = 0
                                               ReDim Hero.Objects(0)
                                               Hero.Objects(0) = New Ammo2
                                               Con.ActiveShield = Nothing
                                               Con.WorldX = 9
                                               ' Shrinking World to a single column checks that the
                                               ' restore also brings back the table's size.
                                               ReDim Con.World(2, 0)
                                               Con.Registred = False
                                               ' The answer callback sets Yes on the confirmation,
                                               ' so the restore goes ahead; exactly one message
                                               ' dialog is expected.
                                               Main.MenuItem4.PerformClick()
                                           End Sub, Sub(F) F.DialogResult = DialogResult.Yes)
        Assert.True(IsMessage(Dialogs.Single()))
        Assert.Equal(Expected, State())
        ' One leave to the right from the fresh area saved the position (1, 0).
        Assert.Equal({1, 0}, {Con.WorldX, Con.WorldY})
        ' The restore must also put the hero object back on the map at his own coordinates.
        Assert.Same(Hero, Con.Map(Hero.X, Hero.Y))
    End Sub

    <Fact>
    Public Sub UnreadableSaveStartsANewGame()
        Fresh()
        ' Three bytes are not a readable save, so LoadGame falls back to a new game: About opens
        ' and Money returns to the starting 150 instead of 9.
        IO.File.WriteAllBytes(SaveFile, {1, 2, 3})
        Dim Dialogs As List(Of Form) = Run(Sub()
                                               Con.Money = 9
                                               Main.LoadGame()
                                           End Sub)
        Assert.IsType(Of About)(Dialogs.Single())
        Assert.Equal(150, Con.Money)
    End Sub

    <Fact>
    Public Sub DeathShowsHistoryAndReloadsTheSavedGame()
        Fresh()
        ' Saves with 222 gold, then lowers the money and sets the hero's life to zero; the move
        ' timer's tick is what handles the death.
        Dim Dialogs As List(Of Form) = Run(Sub()
                                               Con.Registred = True
                                               Con.Money = 222
                                               LeaveRight()
                                               Con.Money = 3
                                               Hero.LifeEnergy = 0
                                               Main.MoveTimer.Enabled = True
                                               ' Keeps processing messages until the hero has life
                                               ' again, which means the reload after death has run.
                                               Pump(Function() Hero.LifeEnergy > 0)
                                           End Sub)
        ' Only the History dialog opens, and the reloaded game has the saved WorldX and money, not
        ' the 3 gold set after the save.
        Assert.IsType(Of History)(Dialogs.Single())
        Assert.Equal(1, Con.WorldX)
        Assert.Equal(222, Con.Money)
    End Sub
End Class
