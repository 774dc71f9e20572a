''' <summary>
''' Preferences, info, history, help, about, registration, sound and buttons.
''' </summary>
Public Class WindowTests
    <Fact>
    Public Sub PreferencesAreStoredOnlyOnOk()
        Fresh()
        Con.ShowMap = False
        Con.ButtonsOn = True
        ' Button2 confirms the dialog: the new size 48, map on and buttons off must be applied at
        ' once.
        Run(Sub() Main.MenuItem7.PerformClick(), Sub(F)
                                                     Dim P As Preferences = CType(F, Preferences)
                                                     ' The unit size starts at 32.
                                                     Assert.Equal(32D, P.NumericUpDown2.Value)
                                                     P.NumericUpDown2.Value = 48
                                                     P.CheckBox1.Checked = True
                                                     P.CheckBox3.Checked = False
                                                     P.Button2.PerformClick()
                                                 End Sub)
        ' CInt of a Boolean gives -1 for True and 0 for False, so negating it turns the flags into
        ' 1 and 0 for one array comparison.
        Assert.Equal({48, 1, 0}, {Con.UnitSize, -CInt(Con.ShowMap), -CInt(Con.ButtonsOn)})
        Assert.True(Main.PictureBox2.Visible)
        Assert.False(Main.PictureBox3.Visible)
        ' EndX is the visible column count minus one, rounded: for a box 800 pixels wide, 800 / 48
        ' - 1 is about 15.67, giving 16.
        Assert.Equal(CInt(Math.Round(Main.PictureBox1.Width / 48 - 1)), Con.EndX)
        ' This dialog closes without Button2, so the 64 must be dropped and 48 kept.
        Run(Sub() Main.MenuItem7.PerformClick(), Sub(F) CType(F, Preferences).NumericUpDown2.Value = 64)
        Assert.Equal(48, Con.UnitSize)
        Run(Sub() Main.MenuItem7.PerformClick(), Sub(F)
                                                     Dim P As Preferences = CType(F, Preferences)
                                                     ' Button3 resets the size, which after confirming
                                                     ' makes UnitSize equal to TileSize.
                                                     P.Button3.PerformClick()
                                                     P.CheckBox1.Checked = False
                                                     P.CheckBox3.Checked = True
                                                     P.Button2.PerformClick()
                                                 End Sub)
        Assert.Equal(Con.TileSize, Con.UnitSize)
        Assert.True(Main.PictureBox3.Visible)
    End Sub

    <Fact>
    Public Sub InfoNamesTheHeroAndWhatIsClicked()
        Fresh()
        Dim Shown As New List(Of String)
        Run(Sub()
                ' Money is set to 77 before the hero's info opens; then an Enemy1 goes to the
                ' right of the hero and a Shield1 to his left.
                Clearing()
                Con.Money = 77
                Main.MenuItem11.PerformClick()
                Beside(1, 0, New Enemy1)
                Beside(-1, 0, New Shield1)
                Main.CenterMap()
                ' The three cells are to the right of, to the left of and below the hero, in the
                ' order of the expected results.
                For Each Cell As Point In {New Point(11, 10), New Point(9, 10), New Point(10, 11)}
                    Con.MapVisible(Cell.X, Cell.Y) = True
                    ' The pixel is the map cell plus the MapX and MapY offset times UnitSize, plus
                    ' 1 so the point falls inside the cell and not on its border.
                    Click(Main.PictureBox1, (Cell.X + Con.MapX) * Con.UnitSize + 1, (Cell.Y + Con.MapY) * Con.UnitSize + 1)
                Next
            End Sub, Sub(F)
                         Dim I As Info = CType(F, Info)
                         ' Each info window is reduced to name, money, power, weight and whether a
                         ' life value is shown, joined with bars so one string compares every
                         ' field.
                         Shown.Add(String.Join("|", I.NameObject.Text, I.Money.Text, I.Power.Text, I.Weight.Text, I.LifeEnergy.Text <> ""))
                     End Sub)
        ' Hero with money and power 8; enemy with power only; shield with price 100, power -1 and
        ' weight 5; plain ground with no numbers.
        Assert.Equal({"Герой|" & Strings.Money & "77|" & Strings.Power & "8||True",
                      "Волк||" & Strings.Power & "2||True",
                      "Защитная брошь|" & Strings.Money & "100|" & Strings.Power & "-1|" & Strings.Weight & "5|True",
                      "Земля||||True"}, Shown)
    End Sub

    <Fact>
    Public Sub HistoryHelpAndAboutShowTheirTextsPaged()
        Fresh()
        Dim Shown As New List(Of String)
        Run(Sub()
                ' Forty messages make the history long enough to need a second page.
                For I As Integer = 1 To 40
                    Main.Message("Сообщение номер " & I)
                Next
                ' H opens the history, then the two menu items open help and about, in that order.
                Press(Keys.H)
                Main.MenuItem16.PerformClick()
                Main.MenuItem17.PerformClick()
            End Sub, Sub(F)
                         If TypeOf F Is History Then
                             Dim H As History = CType(F, History)
                             Assert.Equal(Con.History, H.TextViewer1.TextString)
                             ' The right arrow turns to the second page, so the label starts with
                             ' "2/".
                             Press(Keys.Right, H)
                             Shown.Add(H.Label2.Text)
                         ElseIf TypeOf F Is Help Then
                             Assert.Contains("Ctrl", CType(F, Help).TextViewer1.TextString)
                             Shown.Add(CType(F, Help).Label2.Text)
                         ElseIf TypeOf F Is About Then
                             Dim A As About = CType(F, About)
                             ' About starts with the picture showing and the text hidden; A swaps
                             ' them, and Escape then hides the form.
                             Assert.False(A.TextViewer1.Visible)
                             Press(Keys.A, A)
                             Assert.True(A.TextViewer1.Visible)
                             Assert.False(A.PictureBox1.Visible)
                             Assert.True(A.Visible)
                             Press(Keys.Escape, A)
                             Shown.Add(A.TextViewer1.TextString.Split(" "c)(0) & " " & A.Visible)
                         End If
                     End Sub)
        Assert.StartsWith("2/", Shown(0))
        ' Help stays on its first page out of one to nine.
        Assert.Matches("^1/[1-9]$", Shown(1))
        Assert.Equal("Когда-то False", Shown(2))
    End Sub

    <Fact>
    Public Sub RegisterTakesOnlyTheGamesCode()
        Fresh()
        Dim Kept As Boolean
        Dim Dialogs As List(Of Form) = Run(Sub() Main.MenuItem18.PerformClick(), Sub(F)
                                                                                     Dim R As Register = CType(F, Register)
                                                                                     R.TextBox1.Text = "1234"
                                                                                     ' A wrong code keeps the dialog open, clears the box
                                                                                     ' and leaves the game unregistered; the game's own
                                                                                     ' RegCode then registers and hides the dialog.
                                                                                     R.Registration()
                                                                                     Kept = R.Visible And R.TextBox1.Text = "" And Not Con.Registred
                                                                                     R.TextBox1.Text = Con.RegCode
                                                                                     R.Registration()
                                                                                 End Sub)
        Assert.True(Kept)
        Assert.True(Con.Registred)
        Assert.False(Dialogs.Single().Visible)
        ' Once the game is registered, the menu item only shows a message.
        Assert.True(IsMessage(Run(Sub() Main.MenuItem18.PerformClick()).Single()))
    End Sub

    <Fact>
    Public Sub ReminderComesOnlyWhileUnregistered()
        Fresh()
        Dim Remind As Action = Sub()
                                   ' A 20 ms interval makes the reminder fire at once; the answer
                                   ' callback turns the timer off, which ends the wait, and the
                                   ' interval is set back afterwards.
                                   Main.RegTimer.Interval = 20
                                   Main.RegTimer.Enabled = True
                                   Pump(Function() Not Main.RegTimer.Enabled)
                                   Main.RegTimer.Interval = 120000
                               End Sub
        Dim Answer As Action(Of Form) = Sub(F) Main.RegTimer.Enabled = False
        Assert.True(IsMessage(Run(Remind, Answer).Single()))
        Con.Registred = True
        ' In the registered run no dialog opens, so the wait can end only if the tick turns the
        ' timer off by itself.
        Assert.Empty(Run(Remind, Answer))
    End Sub

    <Fact>
    Public Sub SAndBKeysSwitchSoundAndButtons()
        Fresh()
        Run(Sub()
                Con.SoundOn = False
                Con.ButtonsOn = True
                ' S and B each toggle: one press turns sound on and buttons off, hiding both
                ' button picture boxes, and a second press turns them back.
                Press(Keys.S)
                Press(Keys.B)
                Assert.True(Con.SoundOn)
                Assert.False(Con.ButtonsOn)
                ' Or evaluates both Booleans, so the check passes only when both boxes are hidden.
                Assert.False(Main.PictureBox3.Visible Or Main.PictureBox8.Visible)
                Press(Keys.S)
                Press(Keys.B)
                Assert.False(Con.SoundOn)
                Assert.True(Con.ButtonsOn)
                Assert.True(Main.PictureBox3.Visible And Main.PictureBox8.Visible)
            End Sub)
    End Sub
End Class
