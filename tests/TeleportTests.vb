''' <summary>
''' The teleport, 15 gold a step.
''' </summary>
Public Class TeleportTests
    ''' <summary>
    ''' Clears the area, puts a teleport just below the hero and steps down onto it; Answer gets the
    ''' TeleportForm that opens.
    ''' </summary>
    Private Shared Function Teleport(ByVal Answer As Action(Of TeleportForm)) As List(Of Form)
        Return Run(Sub()
                       Clearing()
                       Beside(0, 1, New Teleport)
                       Main.HeroDown()
                   End Sub, Sub(F) Answer(CType(F, TeleportForm)))
    End Function

    <Fact>
    Public Sub PaidTeleportTravelsAndCharges()
        Fresh()
        Dim Dialogs As List(Of Form) = Teleport(Sub(T)
                                                    ' The price starts at 0 for the current place; the
                                                    ' target (2, -1) shows 30, and 150 minus 30 leaves
                                                    ' the 120 checked below.
                                                    Assert.Equal("0", T.Money.Text)
                                                    T.NumericUpDown1.Value = 2
                                                    T.NumericUpDown2.Value = -1
                                                    Assert.Equal("30", T.Money.Text)
                                                    ' Enter in the first field confirms the trip and
                                                    ' hides the form.
                                                    Press(Keys.Enter, T.NumericUpDown1)
                                                    Assert.False(T.Visible)
                                                End Sub)
        Assert.IsType(Of TeleportForm)(Dialogs.Single())
        Assert.Equal({2, -1}, {Con.WorldX, Con.WorldY})
        Assert.Equal(120, Con.Money)
        ' The trip adds a new column to World holding X, Y and RandValue.
        Assert.Equal({2, -1, Con.RandValue}, {Con.World(0, 1), Con.World(1, 1), Con.World(2, 1)})
    End Sub

    <Fact>
    Public Sub ShortGoldOrTheSamePlaceChangesNothing()
        Fresh()
        Con.Money = 20
        ' With only 20 gold the price for X 2 turns orange and Teleporting refuses it; target (0,
        ' 0) is the current place and is refused as well, so the form stays open.
        Teleport(Sub(T)
                     T.NumericUpDown1.Value = 2
                     Assert.Equal(Color.Orange, T.Money.ForeColor)
                     T.Teleporting()
                     T.NumericUpDown1.Value = 0
                     T.Teleporting()
                     Assert.True(T.Visible)
                 End Sub)
        Assert.Equal({0, 0, 20}, {Con.WorldX, Con.WorldY, Con.Money})
        ' World still has a single column, so no trip was recorded.
        Assert.Equal(0, Con.World.GetUpperBound(1))
    End Sub
End Class
