''' <summary>
''' The hint in a labyrinth wall and the chain of quests.
''' </summary>
Public Class QuestTests
    ''' <summary>
    ''' Finds the unit by reference and throws with its description if it is missing, so an area
    ''' built without the expected quest object fails the test plainly.
    ''' </summary>
    Private Shared Function Where(ByVal U As Unit) As Point
        For X As Integer = 0 To Con.Map.GetUpperBound(0)
            For Y As Integer = 0 To Con.Map.GetUpperBound(1)
                If Con.Map(X, Y) Is U Then Return New Point(X, Y)
            Next
        Next
        Throw New InvalidOperationException(U.Description & " is not on the map.")
    End Function

    ''' <summary>
    ''' MoveTimer runs only while Done is pumped, and a finished quest is expected to register on
    ''' its ticks.
    ''' </summary>
    Private Shared Sub Tick(ByVal Done As Func(Of Boolean))
        Main.MoveTimer.Enabled = True
        Pump(Done)
        Main.MoveTimer.Enabled = False
    End Sub

    ''' <summary>
    ''' The sign is at (11, 10). The click targets that cell's centre pixel, for example (11 - 5) *
    ''' 32 + 16 = 208 for MapX -5 and UnitSize 32. The first click, with no quest, should show
    ''' FindQuest, and the second, with HaveQuest, the first quest's Cheat text.
    ''' </summary>
    <Fact>
    Public Sub ClickingASignShowsTheHint()
        Fresh()
        Dim Hints As New List(Of String)
        Dim Dialogs As List(Of Form) = Run(Sub()
                                               Clearing()
                                               Beside(1, 0, New Dcheat)
                                               Con.MapVisible(11, 10) = True
                                               Main.CenterMap()
                                               Dim X As Integer = (11 + Con.MapX) * Con.UnitSize + Con.UnitSize \ 2
                                               Dim Y As Integer = (10 + Con.MapY) * Con.UnitSize + Con.UnitSize \ 2
                                               Click(Main.PictureBox1, X, Y)
                                               Con.HaveQuest = True
                                               Click(Main.PictureBox1, X, Y)
                                           End Sub, Sub(F) Hints.Add(CType(F, Cheat).Label1.Text))
        Assert.Equal({Strings.FindQuest, Con.Quests(0).Cheat}, Hints)
    End Sub

    ''' <summary>
    ''' Each Quests window is recorded as title, text and counter. With no quest it is NoQuests, an
    ''' empty text and 0/0, and with HaveQuest it is quest 0 with a counter starting at 1/.
    ''' </summary>
    <Fact>
    Public Sub QKeyShowsTheFoundJournal()
        Fresh()
        Dim Texts As New List(Of String)
        Dim Shown As Action(Of Form) = Sub(F)
                                           Dim Q As Quests = CType(F, Quests)
                                           Texts.Add(Q.Label1.Text & "|" & Q.TextViewer1.TextString & "|" & Q.Label2.Text)
                                       End Sub
        Run(Sub() Press(Keys.Q), Shown)
        Con.HaveQuest = True
        Run(Sub() Main.MenuItem13.PerformClick(), Shown)
        Assert.Equal(Strings.NoQuests & "||0/0", Texts(0))
        Assert.StartsWith(Con.Quests(0).Description & "|" & Con.Quests(0).LongDescription & "|1/", Texts(1))
    End Sub

    ''' <summary>
    ''' Each stage builds a seeded area and puts the hero beside the quest object. Quest 0 completes
    ''' on a MoveTimer tick for 0.3 experience, quest 1 completes at once when Magic3 is cast beside
    ''' its target (0.6, spell spent, reward added), and killing the boss ends the chain with
    ''' NumActiveQuest at -100 and experience 1.0. HaveQuest is set again before each new area, and
    ''' the doubles are compared to 6 places.
    ''' </summary>
    <Fact>
    Public Sub TheQuestChainRunsToTheEnd()
        Fresh()
        Dim Dialogs As List(Of Form) = Run(Sub()
                                               Area(3, 3, False)
                                               Dim At As Point = Where(Con.Quests(0))
                                               PutHero(At.X - 1, At.Y)
                                               Main.HeroRight()
                                               Assert.True(Con.HaveQuest)
                                           End Sub)
        Assert.IsType(Of Quests)(Dialogs.Single())
        Run(Sub()
                Area(4, 2, True)
                Dim At As Point = Where(Con.Quests(0).TargetObject)
                PutHero(At.X - 1, At.Y)
                Main.HeroRight()
                Tick(Function() Con.NumActiveQuest = 1)
                Assert.False(Con.HaveQuest)
                Assert.Equal(0.3, Hero.Experience, 6)
                Con.HaveQuest = True
                Area(1, 5, False)
                At = Where(Con.Quests(1).TargetObject)
                PutHero(At.X - 1, At.Y)
                Con.ActiveMagic = Hero.Objects.OfType(Of Magic3).Single()
                Press(Keys.ControlKey)
                Assert.Equal(2, Con.NumActiveQuest)
                Assert.Equal(0.6, Hero.Experience, 6)
                Assert.Empty(Hero.Objects.OfType(Of Magic3))
                Assert.Same(Con.Quests(1).AddObject, Hero.Objects.Last())
                Con.HaveQuest = True
                Area(7, 8, True)
                Dim Boss As Characters = Con.Quests(2).TargetBoss
                Assert.Contains(Boss, Con.Characters)
                Main.KillChar(Boss)
                Tick(Function() Con.NumActiveQuest = -100)
                Assert.Equal(1.0, Hero.Experience, 6)
            End Sub)
        Assert.Contains(Strings.QuestComlete, Con.History)
        Assert.Contains(Strings.GameComplete, Con.History)
    End Sub
End Class
