Imports System.Reflection
Imports System.Threading

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' Runs the game's own code on one UI thread, as the program does, with the shared MainForm shown
''' once. A modal window that opens meanwhile is handed to the test's answer and then closed.
''' </summary>
Public Module Game
    Private ReadOnly Work As New Concurrent.BlockingCollection(Of Action)
    Private LoadDialogs As List(Of Form)

    Sub New()
        Dim UI As New Thread(Sub()
                                 For Each Job As Action In Work.GetConsumingEnumerable()
                                     Job()
                                 Next
                             End Sub)
        UI.SetApartmentState(ApartmentState.STA)
        UI.IsBackground = True
        UI.Start()
    End Sub

    Public ReadOnly Property Con As Constants
        Get
            Return MainForm.Con
        End Get
    End Property

    Public ReadOnly Property Main As MainForm
        Get
            Return MainForm.myMainForm
        End Get
    End Property

    Public ReadOnly Property Hero As Hero
        Get
            Return MainForm.Con.myHero
        End Get
    End Property

    Public ReadOnly Property SaveFile As String
        Get
            Return IO.Path.GetDirectoryName(GetType(MainForm).Assembly.Location) + "\save.sav"
        End Get
    End Property

    ''' <summary>
    ''' The windows that opened while the main window loaded on a first run, with no save.sav.
    ''' </summary>
    Public Function Loaded() As List(Of Form)
        If LoadDialogs Is Nothing Then
            LoadDialogs = New List(Of Form)
            IO.File.Delete(SaveFile)
            LoadDialogs = Run(Sub() Main.Show())
        End If
        Return LoadDialogs
    End Function

    ''' <summary>
    ''' Runs Body on the UI thread and lists the modal windows it opened, each first given to Answer
    ''' outside the timer's tick, so that a window the answer opens is answered too.
    ''' The game's timers are stopped afterwards.
    ''' </summary>
    Public Function Run(ByVal Body As Action, Optional ByVal Answer As Action(Of Form) = Nothing) As List(Of Form)
        If LoadDialogs Is Nothing Then Loaded()
        Dim Seen As New List(Of Form)
        Dim Failure As Exception = Nothing
        Dim Done As New ManualResetEventSlim
        Work.Add(Sub()
                     Dim Closer As New Windows.Forms.Timer With {.Interval = 50}
                     AddHandler Closer.Tick, Sub()
                                                 For Each F As Form In Application.OpenForms.Cast(Of Form)().ToList()
                                                     If F.Modal AndAlso Not Seen.Contains(F) Then
                                                         Seen.Add(F)
                                                         F.BeginInvoke(New Action(Sub()
                                                                                      Try
                                                                                          If Answer IsNot Nothing Then Answer(F)
                                                                                      Catch ex As Exception
                                                                                          If Failure Is Nothing Then Failure = ex
                                                                                      End Try
                                                                                      If F.DialogResult = DialogResult.None Then F.Close()
                                                                                  End Sub))
                                                     End If
                                                 Next
                                             End Sub
                     Closer.Start()
                     Try
                         Body()
                     Catch ex As Exception
                         If Failure Is Nothing Then Failure = ex
                     Finally
                         Closer.Dispose()
                         Quiet()
                         Done.Set()
                     End Try
                 End Sub)
        If Not Done.Wait(60000) Then Throw New TimeoutException("The game did not return.")
        If Failure IsNot Nothing Then Runtime.ExceptionServices.ExceptionDispatchInfo.Capture(Failure).Throw()
        Return Seen
    End Function

    ''' <summary>
    ''' A new game at world (0, 0), unregistered, at the default unit size and strength.
    ''' </summary>
    Public Sub Fresh()
        Run(Sub()
                Con.Registred = False
                Con.UnitSize = Con.TileSize
                Hero.Streight = 80
                Main.NewGame()
                Main.NewMap(False)
            End Sub)
    End Sub

    ''' <summary>
    ''' Stops the game's timers, so that nothing moves unless a test starts one.
    ''' </summary>
    Public Sub Quiet()
        For Each T As Windows.Forms.Timer In {Main.Timer1, Main.Timer2, Main.MoveTimer, Main.CharTimer, Main.HeroMoveTimer, Main.RegTimer, Main.FireTimer, Main.MessageTimer}
            T.Enabled = False
        Next
    End Sub

    ''' <summary>
    ''' Lets the started timers tick until Condition holds, for at most three seconds.
    ''' </summary>
    Public Sub Pump(ByVal Condition As Func(Of Boolean))
        Dim Until As Date = Now.AddSeconds(3)
        Do While Not Condition() And Now < Until
            Application.DoEvents()
            Thread.Sleep(5)
        Loop
    End Sub

    ''' <summary>
    ''' Presses and releases a key on Target, the main window unless given.
    ''' </summary>
    Public Sub Press(ByVal Key As Keys, Optional ByVal Target As Control = Nothing)
        If Target Is Nothing Then Target = Main
        Raise(Target, "OnKeyDown", New KeyEventArgs(Key))
        Raise(Target, "OnKeyUp", New KeyEventArgs(Key))
    End Sub

    Public Sub Click(ByVal Target As Control, ByVal X As Integer, ByVal Y As Integer)
        Dim Args As New MouseEventArgs(MouseButtons.Left, 1, X, Y, 0)
        Raise(Target, "OnMouseDown", Args)
        Raise(Target, "OnMouseUp", Args)
    End Sub

    Public Sub Raise(ByVal Target As Control, ByVal Name As String, ByVal Args As EventArgs)
        Target.GetType().GetMethod(Name, BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(Target, {Args})
    End Sub

    ''' <summary>
    ''' A window of Windows Forms itself, that is a message box.
    ''' </summary>
    Public Function IsMessage(ByVal F As Form) As Boolean
        Return F.GetType().Assembly Is GetType(Form).Assembly
    End Function

    ''' <summary>
    ''' Puts the hero at (10, 10) in a clearing of plain ground, with no characters about.
    ''' </summary>
    Public Sub Clearing()
        ReDim Con.Characters(-1)
        Con.EnemyCount = 0
        For X As Integer = 5 To 15
            For Y As Integer = 5 To 15
                Con.Map(X, Y) = New Back1
            Next
        Next
        PutHero(10, 10)
    End Sub

    Public Sub PutHero(ByVal X As Integer, ByVal Y As Integer)
        If Con.Map(Hero.X, Hero.Y) Is Hero Then Con.Map(Hero.X, Hero.Y) = Hero.UnderObject
        Hero.X = X
        Hero.Y = Y
        Hero.UnderObject = Con.Map(X, Y)
        Con.Map(X, Y) = Hero
    End Sub

    ''' <summary>
    ''' Puts a unit on the map beside the hero, DX and DY away; a character also joins Con.Characters.
    ''' </summary>
    Public Function Beside(Of T As Unit)(ByVal DX As Integer, ByVal DY As Integer, ByVal U As T) As T
        U.UnderObject = Con.Map(Hero.X + DX, Hero.Y + DY)
        Con.Map(Hero.X + DX, Hero.Y + DY) = U
        If TypeOf U Is Characters Then
            U.X = Hero.X + DX
            U.Y = Hero.Y + DY
            ReDim Preserve Con.Characters(Con.Characters.Length)
            Con.Characters(Con.Characters.Length - 1) = CType(CObj(U), Characters)
            Con.EnemyCount += 1
        End If
        Return U
    End Function

    ''' <summary>
    ''' A seed whose area is a labyrinth (FillLab) or, if not, an open field (FillMap): NewMap draws
    ''' four numbers for the city name before it picks the kind.
    ''' </summary>
    Public Function Seed(ByVal Labyrinth As Boolean) As Integer
        Return Enumerable.Range(1, 100).First(Function(S)
                                                  Dim Draws As New Random(S)
                                                  For I As Integer = 1 To 4
                                                      Draws.Next()
                                                  Next
                                                  Return Draws.Next(2) = If(Labyrinth, 0, 1)
                                              End Function)
    End Function

    ''' <summary>
    ''' Builds the area at world (X, Y) from a seed, as travelling there does.
    ''' </summary>
    Public Sub Area(ByVal X As Integer, ByVal Y As Integer, ByVal Labyrinth As Boolean)
        Con.WorldX = X
        Con.WorldY = Y
        Con.RandValue = Seed(Labyrinth)
        Main.NewMap(False)
    End Sub

    Public Function Cells(Of T)() As List(Of Point)
        Dim Found As New List(Of Point)
        For X As Integer = 0 To Con.Map.GetUpperBound(0)
            For Y As Integer = 0 To Con.Map.GetUpperBound(1)
                If TypeOf Con.Map(X, Y) Is T Then Found.Add(New Point(X, Y))
            Next
        Next
        Return Found
    End Function
End Module
