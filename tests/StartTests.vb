''' <summary>
''' Start, new game and exit, and the areas the start builds.
''' </summary>
Public Class StartTests
    <Fact>
    Public Sub FirstStartShowsAboutAndRegisterAndARegisteredStartNone()
        ' The forms loaded at the first start are About and then Register, in that order.
        Assert.Equal({"About", "Register"}, Loaded().Select(Function(F) F.GetType().Name))
        Fresh()
        ' A registered save followed by running OnLoad again must open no dialog; clearing
        ' Im_heroright lets the next block show that loading recreates the image.
        Assert.Empty(Run(Sub()
                             Con.Registred = True
                             Main.SaveGame()
                             Main.Im_heroright = Nothing
                             Raise(Main, "OnLoad", EventArgs.Empty)
                         End Sub))
        Run(Sub()
                Assert.True(Main.Visible)
                ' The main menu has exactly these three top-level items.
                Assert.Equal({"File", "View", "Help"}, Main.MainMenu1.MenuItems.Cast(Of MenuItem).Select(Function(M) M.Text))
                Assert.NotNull(Main.Im_heroright)
                Assert.Same(Hero, Con.Map(Hero.X, Hero.Y))
                ' The diagonal cells on both sides of the hero are revealed, so visibility reaches
                ' at least one step around him.
                Assert.True(Con.MapVisible(Hero.X + 1, Hero.Y + 1))
                Assert.True(Con.MapVisible(Hero.X - 1, Hero.Y - 1))
                Assert.Contains(Strings.DidLoad, Con.History)
            End Sub)
    End Sub

    <Fact>
    Public Sub LabyrinthAndFieldAreasBuild()
        Fresh()
        Run(Sub()
                ' True builds a labyrinth with Dstone and Rock cells and only Enemy4, Enemy5 or
                ' Enemy6; False builds a field with ShopClass, Inpyr, Teleport and Water cells and
                ' only Enemy1 or Enemy3.
                Area(3, 3, True)
                Assert.NotEmpty(Cells(Of Dstone)())
                Assert.NotEmpty(Cells(Of Rock)())
                Assert.All(Con.Characters, Sub(C) Assert.True(TypeOf C Is Enemy4 Or TypeOf C Is Enemy5 Or TypeOf C Is Enemy6))
                Assert.Same(Hero, Con.Map(Hero.X, Hero.Y))
                Area(3, 3, False)
                Assert.NotEmpty(Cells(Of ShopClass)())
                Assert.NotEmpty(Cells(Of Inpyr)())
                Assert.NotEmpty(Cells(Of Teleport)())
                Assert.NotEmpty(Cells(Of Water)())
                Assert.All(Con.Characters, Sub(C) Assert.True(TypeOf C Is Enemy1 Or TypeOf C Is Enemy3))
            End Sub)
    End Sub

    <Fact>
    Public Sub NewGameAnsweredYesStartsAfresh()
        Fresh()
        Dim Dialogs As List(Of Form) = Run(Sub()
                                               Con.Money = 7
                                               Con.WorldX = 5
                                               ' Answering No leaves the game as it was, as the
                                               ' money check inside the run shows.
                                               Main.MenuItem2.PerformClick()
                                               Assert.Equal(7, Con.Money)
                                           End Sub, Sub(F) F.DialogResult = DialogResult.No)
        Assert.True(IsMessage(Dialogs.Single()))
        Dialogs = Run(Sub()
                          Hero.Experience = 2
                          ReDim Preserve Hero.Objects(2)
                          Hero.Objects(1) = New Shield1
                          Hero.Objects(2) = New Magic4
                          Con.ActiveShield = Hero.Objects(1)
                          ' Answering Yes starts over: About follows the confirmation, money is
                          ' 150, experience 0, a single Ammo1 is the active fire, there is no
                          ' active shield, WorldX is 0 and World holds three zeros.
                          Main.MenuItem2.PerformClick()
                      End Sub, Sub(F) If IsMessage(F) Then F.DialogResult = DialogResult.Yes)
        Assert.True(IsMessage(Dialogs(0)))
        Assert.IsType(Of About)(Dialogs(1))
        Assert.Equal(150, Con.Money)
        Assert.Equal(0, Hero.Experience)
        Assert.IsType(Of Ammo1)(Hero.Objects.Single())
        Assert.Same(Hero.Objects(0), Con.ActiveFire)
        Assert.Null(Con.ActiveShield)
        Assert.Equal(0, Con.WorldX)
        Assert.Equal({0, 0, 0}, Con.World.Cast(Of Integer))
        Assert.Same(Hero, Con.Map(Hero.X, Hero.Y))
    End Sub

    <Fact>
    Public Sub ExitEndsTheProgram()
        Dim Reason As CloseReason = CloseReason.None
        Run(Sub()
                ' The handler records why the form is closing and cancels the close, so the exit
                ' can be observed while the form stays open for later tests.
                Dim Keep As FormClosingEventHandler = Sub(S, E)
                                                          Reason = E.CloseReason
                                                          E.Cancel = True
                                                      End Sub
                AddHandler Main.FormClosing, Keep
                Main.MenuItem9.PerformClick()
                RemoveHandler Main.FormClosing, Keep
            End Sub)
        ' CloseReason.ApplicationExitCall shows the menu item ends the program through
        ' Application.Exit.
        Assert.Equal(CloseReason.ApplicationExitCall, Reason)
    End Sub
End Class
