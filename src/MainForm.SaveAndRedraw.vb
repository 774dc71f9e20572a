' Saves the game state held in Con to a binary file next to the executable and restores it. The
' form also handles its menus, lays out the playfield and its six on-screen buttons, marks redraw
' regions for moving and attacking characters, and builds a pyramid structure on the map. LoadGame
' and SaveGame share one field order, and any change to one must be made to the other. Every
' redraw goes through MyInvalidate, which sets Con.InvalidateRect around each
' PictureBox1.Invalidate call. When a load fails, LoadGame starts a new game, saves it and shows
' the About box instead.
Imports System.IO
Imports System.Threading
Imports System.Media

Partial Public Class MainForm
    Inherits System.Windows.Forms.Form

#Region "Save & Load game"
    ''' <summary>
    ''' Reads the fields in exactly the order SaveGame writes them. Any exception, such as a missing
    ''' or short file or a bad index, jumps to the Catch block, so a broken save always ends in a
    ''' fresh game.
    ''' </summary>
    Public Sub LoadGame()
        Dim fs As FileStream = Nothing
        Try
            ' The save file is found in the folder of the executing assembly's first module, not
            ' the current working directory, so it does not depend on how the program was started.
            Dim curdir As String = Path.GetDirectoryName(System.Reflection.Assembly.GetExecutingAssembly.GetModules()(0).FullyQualifiedName)
            fs = New FileStream(curdir + "\save.sav", FileMode.Open, FileAccess.Read)
            Dim r As New BinaryReader(fs)
            Dim intActvie As Integer
            Con.RandValue = r.ReadInt32()
            Con.WorldX = r.ReadInt32()
            Con.WorldY = r.ReadInt32()
            Con.myHero.LifeEnergy = r.ReadInt32()
            Con.myHero.MoveEnergy = r.ReadInt32()
            Con.myHero.MagicEnergy = r.ReadInt32()
            Con.myHero.Experience = r.ReadDouble()
            Con.Money = r.ReadInt32()
            Con.ShowMap = r.ReadBoolean()
            ' Restoring ShowMap also applies it at once: PictureBox2 is shown or hidden to match,
            ' and Label2Invalidate runs in both branches.
            If Con.ShowMap = False Then
                PictureBox2.Visible = False
                Label2Invalidate()
            Else
                PictureBox2.Visible = True
                Label2Invalidate()
            End If
            Con.SoundOn = r.ReadBoolean()
            Con.ButtonsOn = r.ReadBoolean()
            ' ButtonsOn decides, as a group, whether the six button boxes PictureBox3 to
            ' PictureBox8 are visible.
            If Con.ButtonsOn = False Then
                Me.PictureBox3.Visible = False
                Me.PictureBox4.Visible = False
                Me.PictureBox5.Visible = False
                Me.PictureBox6.Visible = False
                Me.PictureBox7.Visible = False
                Me.PictureBox8.Visible = False
            Else
                Me.PictureBox3.Visible = True
                Me.PictureBox4.Visible = True
                Me.PictureBox5.Visible = True
                Me.PictureBox6.Visible = True
                Me.PictureBox7.Visible = True
                Me.PictureBox8.Visible = True
            End If
            Con.VisibleAll = r.ReadBoolean()
            Con.UnitSize = r.ReadInt32()
            Con.HaveQuest = r.ReadBoolean()
            Con.NumActiveQuest = r.ReadInt32()
            ' NewMap(True) runs after the scalar and quest fields are restored and before the hero
            ' is placed, so the hero written to Con.Map below is not overwritten by map
            ' generation.
            NewMap(True)
            Con.myHero.X = r.ReadInt32()
            Con.myHero.Y = r.ReadInt32()
            Con.myHero.SetPosition(Con.myHero.X, Con.myHero.Y)
            ' The hero's cell is cleared to the default background first and recorded as its
            ' UnderObject, so whatever generation put there is discarded before the hero is
            ' stored.
            Con.Map(Con.myHero.X, Con.myHero.Y) = Con.DefaultBackObject
            Con.myHero.UnderObject = Con.DefaultBackObject
            Con.Map(Con.myHero.X, Con.myHero.Y) = Con.myHero
            ' The stored value is an upper bound, not a count. For example, 4 gives a six-slot
            ' array (ReDim 4 means indices 0 to 4), and the loop reads five slots.
            Dim intCount As Integer = r.ReadInt32()
            ' The three active slots are cleared before the loop, so a save with no marked items
            ' leaves them all Nothing.
            Con.ActiveFire = Nothing
            Con.ActiveShield = Nothing
            Con.ActiveMagic = Nothing
            ReDim Con.myHero.Objects(intCount)
            For i As Integer = 0 To intCount
                Con.myHero.Objects(i) = GetObjByNum(r.ReadInt32())
                ' Each slot is three Int32 values. When GetObjByNum yields Nothing, the UseCount
                ' value is still read and thrown away, so the later reads stay aligned.
                If Con.myHero.Objects(i) Is Nothing Then r.ReadInt32() Else Con.myHero.Objects(i).UseCount = r.ReadInt32()
                ' Active codes follow SaveGame: 1 is fire, 2 is shield, 3 is magic and 0 is none.
                ' A later slot with the same code replaces an earlier one.
                intActvie = r.ReadInt32()
                If intActvie = 1 Then Con.ActiveFire = Con.myHero.Objects(i)
                If intActvie = 2 Then Con.ActiveShield = Con.myHero.Objects(i)
                If intActvie = 3 Then Con.ActiveMagic = Con.myHero.Objects(i)
            Next

            intCount = r.ReadInt32()
            ' World is a 3 by (n+1) table: row 0 holds X, row 1 holds Y and row 2 holds Num for
            ' each entry.
            ReDim Con.World(2, intCount)
            For i As Integer = 0 To intCount
                Con.World(0, i) = r.ReadInt32()  'X
                Con.World(1, i) = r.ReadInt32()  'Y
                Con.World(2, i) = r.ReadInt32()  'Num    
            Next
            ' intCount is reused for the facing code. A value outside 1 to 4 leaves Rotate
            ' unchanged.
            intCount = r.ReadInt32()
            If intCount = 1 Then Con.myHero.Rotate = Characters.RotateC.Right
            If intCount = 2 Then Con.myHero.Rotate = Characters.RotateC.Left
            If intCount = 3 Then Con.myHero.Rotate = Characters.RotateC.Up
            If intCount = 4 Then Con.myHero.Rotate = Characters.RotateC.Down

            Con.Registred = r.ReadBoolean()

            ' Counters and the view are refreshed only after all state is restored, so they see
            ' the loaded values.
            EndCount()
            CenterMap()
            r.Close()
            fs.Close()

            Me.Message(Strings.DidLoad)
        Catch
            If Not fs Is Nothing Then fs.Close()
            ' Fallback order: a new game and map, then SaveGame (which writes nothing while
            ' Con.Registred is False), then the About box.
            NewGame()
            NewMap(False)
            Me.SaveGame()
            Me.About()
        End Try
    End Sub

    ''' <summary>
    ''' Returns without writing unless Con.Registred is True. FileMode.Create replaces any existing
    ''' file. The layout is: the scalars, the hero position, the inventory as an upper bound plus
    ''' triples, World as an upper bound plus triples, the facing code, and Registred.
    ''' </summary>
    Public Sub SaveGame()
        If Con.Registred = False Then Exit Sub
        Dim fs As FileStream = Nothing
        Try
            Dim curdir As String = Path.GetDirectoryName(System.Reflection.Assembly.GetExecutingAssembly.GetModules()(0).FullyQualifiedName)
            fs = New FileStream(curdir + "\save.sav", FileMode.Create, FileAccess.Write)
            Dim w As New BinaryWriter(fs)
            w.Write(Con.RandValue)
            w.Write(Con.WorldX)
            w.Write(Con.WorldY)
            w.Write(Con.myHero.LifeEnergy)
            w.Write(Con.myHero.MoveEnergy)
            w.Write(Con.myHero.MagicEnergy)
            w.Write(Con.myHero.Experience)
            w.Write(Con.Money)
            w.Write(Con.ShowMap)
            w.Write(Con.SoundOn)
            w.Write(Con.ButtonsOn)
            w.Write(Con.VisibleAll)
            w.Write(Con.UnitSize)
            w.Write(Con.HaveQuest)
            w.Write(Con.NumActiveQuest)
            ' The hero position comes after the quest fields here, just as LoadGame reads it after
            ' NewMap, so the stream order is the same even though the load does work in between.
            w.Write(Con.myHero.X)
            w.Write(Con.myHero.Y)
            '
            'GET SAVE OBJECTS
            '

            w.Write(Con.myHero.Objects.GetUpperBound(0))

            ' Each slot writes its item number or -100, then its UseCount or -100, then its active
            ' code. That is three Int32 values per slot, matching LoadGame.
            For i As Integer = 0 To Con.myHero.Objects.GetUpperBound(0)
                If Not Con.myHero.Objects(i) Is Nothing Then
                    w.Write(Con.myHero.Objects(i).Number)
                Else : w.Write(-100)
                End If
                If Con.myHero.Objects(i) Is Nothing Then w.Write(-100) Else w.Write(Con.myHero.Objects(i).UseCount)
                ' Is compares references in the order fire, shield, magic. An empty slot therefore
                ' matches the first active slot that is also Nothing, and loading that code just
                ' assigns Nothing again.
                If Con.myHero.Objects(i) Is Con.ActiveFire Then w.Write(1) Else If Con.myHero.Objects(i) Is Con.ActiveShield Then w.Write(2) Else If Con.myHero.Objects(i) Is Con.ActiveMagic Then w.Write(3) Else w.Write(0)
            Next
            '
            'GET SAVE MAP 
            '

            w.Write(Con.World.GetUpperBound(1))
            ' Triples go out in X, Y, Num order for each entry, as LoadGame reads them back.
            For i As Integer = 0 To Con.World.GetUpperBound(1)
                w.Write(Con.World(0, i))
                w.Write(Con.World(1, i))
                w.Write(Con.World(2, i))
            Next

            ' Facing is written as 1 for Right, 2 for Left, 3 for Up and 4 for Down, the codes
            ' LoadGame decodes.
            If Con.myHero.Rotate = Characters.RotateC.Right Then w.Write(1)
            If Con.myHero.Rotate = Characters.RotateC.Left Then w.Write(2)
            If Con.myHero.Rotate = Characters.RotateC.Up Then w.Write(3)
            If Con.myHero.Rotate = Characters.RotateC.Down Then w.Write(4)

            w.Write(Con.Registred)

            w.Close()
            fs.Close()

            Me.Message(Strings.DidSave)
        Catch
            If Not fs Is Nothing Then fs.Close()
            MessageBox.Show("Save error!", Con.AppName)
        End Try
    End Sub
#End Region 'Save & Load game

#Region "Attack & Shooting"

#End Region 'Attack & Shooting
    ''' <summary>
    ''' IsAttack is set only when it goes from False to True, so a held or repeated press does not
    ''' queue more full redraws.
    ''' </summary>
    Private Sub Label1_MouseDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs)
        If Con.myHero.IsAttack = False Then
            Con.myHero.IsAttack = True
            Me.MyInvalidate(InvAllRect)
        End If
    End Sub
    Private Sub Label1_MouseUp(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs)
        Con.myHero.IsAttack = False
        Me.MyInvalidate(InvAllRect)
    End Sub

    ''' <summary>
    ''' Returns the bearing in degrees from the current world cell to the active quest's world cell.
    ''' 0 is right, 90 is down (Y grows downward), 180 is left, 270 is up, and 1000 means the same
    ''' cell. The axis cases use strict comparisons, so they all fail when both offsets are 0 and
    ''' the 1000 case is reached.
    ''' </summary>
    Public Function WhereQuest() As Double
        Dim x1 As Integer = Con.Quests(Con.NumActiveQuest).InWorldX - Con.WorldX
        Dim y1 As Integer = Con.Quests(Con.NumActiveQuest).InWorldY - Con.WorldY
        Dim r As Double
        If x1 = 0 And Con.WorldY < Con.Quests(Con.NumActiveQuest).InWorldY Then Return 90 'Down
        If x1 = 0 And Con.WorldY > Con.Quests(Con.NumActiveQuest).InWorldY Then Return 270 'UP
        If y1 = 0 And Con.WorldX < Con.Quests(Con.NumActiveQuest).InWorldX Then Return 0
        If y1 = 0 And Con.WorldX > Con.Quests(Con.NumActiveQuest).InWorldX Then Return 180
        If x1 = 0 And y1 = 0 Then Return 1000
        ' Division by zero cannot happen here, because every case with x1 = 0 has already
        ' returned. Example: x1 = 3 and y1 = -3 gives -45, which is returned as is; x1 = -3 and y1
        ' = 3 gives -45 + 180 = 135.
        r = Math.Atan(y1 / x1) * 180 / Math.PI
        ' A left-pointing offset gets a half turn added because Atan only covers -90 to 90
        ' degrees. Example: x1 = -2 and y1 = -2 gives 45 + 180 = 225.
        If (r < 0 And x1 < 0) Or (r > 0 And x1 < 0) Then r += 180
        Return r
    End Function

    ''' <summary>
    ''' Always returns True, so callers' AtScreen checks do not filter anything, and only visibility
    ''' decides.
    ''' </summary>
    Public Function AtScreen(ByVal x As Integer, ByVal y As Integer) As Boolean
        Return True
    End Function

#Region "Game Menus"
    Private Sub MenuItem9_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem9.Click
        Application.Exit()
    End Sub
    Private Sub MenuItem4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem4.Click
        ' Loading replaces the current game only if the player answers Yes.
        If MessageBox.Show(Strings.DoLoad, Con.AppName, MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button1) = DialogResult.Yes Then
            Me.LoadGame()
        End If
    End Sub
#End Region 'Game Menus

    Private Sub MenuItem13_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem13.Click
        Me.QuestsShow()
    End Sub

    Private Sub MenuItem7_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem7.Click
        ' Preferences is modal. After it closes, visibility is re-applied from ShowMap and
        ' ButtonsOn, and the background is rebuilt because PicBoxBackImage tiles by Con.UnitSize.
        Dim Pref As New Preferences
        Pref.ShowDialog()

        If Con.ShowMap = True Then Me.PictureBox2.Visible = True Else Me.PictureBox2.Visible = False
        If Con.ButtonsOn = True Then
            Me.PictureBox3.Visible = True
            Me.PictureBox4.Visible = True
            Me.PictureBox5.Visible = True
            Me.PictureBox6.Visible = True
            Me.PictureBox7.Visible = True
            Me.PictureBox8.Visible = True
        Else
            Me.PictureBox3.Visible = False
            Me.PictureBox4.Visible = False
            Me.PictureBox5.Visible = False
            Me.PictureBox6.Visible = False
            Me.PictureBox7.Visible = False
            Me.PictureBox8.Visible = False
        End If
        Me.PicBoxBackImage()
        Me.EndCount()

        Me.CenterMap()
    End Sub

    Private Sub MenuItem11_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem11.Click
        ' Con.Selected is pointed at the hero before the Info dialog opens.
        Con.Selected = Con.myHero
        Dim infoDlg As New Info
        infoDlg.ShowDialog()
    End Sub
    Private Sub MenuItem12_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem12.Click
        Me.Inventory()
    End Sub
    Private Sub MenuItem14_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem14.Click
        Me.History()
    End Sub

    Private Sub MenuItem17_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem17.Click
        Me.About()
    End Sub

    ''' <summary>
    ''' There are three layouts. WinCE without HPC puts the playfield at the top. HPC puts it 24 px
    ''' down. On the desktop, each axis is capped at 640 by 480 and centred when the client is
    ''' larger. Example: an 800 by 600 client gives a 640 by 480 box at Left 80 and Top 60.
    ''' </summary>
    Private Sub MainForm_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Resize

        PictureBox1.Left = 0
        If isWinCE() And Not isHPC() Then
            'HVGA and Pocket PC
            PictureBox1.Top = 0
            PictureBox2.Top = 0
            PictureBox1.Height = Me.ClientSize.Height - 24
            PictureBox1.Width = Me.ClientSize.Width
        ElseIf isWinCE() And isHPC() Then
            'HPC
            PictureBox1.Top = 24
            PictureBox2.Top = 24
            PictureBox1.Height = Me.ClientSize.Height - 24
            PictureBox1.Width = Me.ClientSize.Width
        Else 'any desktop with style
            If Me.ClientSize.Width >= 640 Then
                PictureBox1.Width = 640
                If Me.ClientSize.Height >= 480 Then
                    PictureBox1.Height = 480
                Else : PictureBox1.Height = Me.ClientSize.Height
                End If
                ' The / operator produces a Double that is rounded back into Top. For example, a
                ' 481 px client gives 0.5, which rounds to 0.
                PictureBox1.Top = (Me.ClientSize.Height - PictureBox1.Height) / 2
                PictureBox1.Left = (Me.ClientSize.Width - PictureBox1.Width) / 2

                PictureBox2.Top = PictureBox1.Top
            Else
                ' A client narrower than 640 but at least 480 tall keeps the 480 height and the
                ' full width. Example: 500 by 600 gives Left 0 and Top 60.
                If Me.ClientSize.Height >= 480 Then
                    PictureBox1.Height = 480
                    If Me.ClientSize.Width >= 640 Then
                        PictureBox1.Width = 640
                    Else : PictureBox1.Width = Me.ClientSize.Width
                    End If
                    PictureBox1.Top = (Me.ClientSize.Height - PictureBox1.Height) / 2
                    PictureBox1.Left = (Me.ClientSize.Width - PictureBox1.Width) / 2
                    PictureBox2.Top = PictureBox1.Top
                Else
                    PictureBox1.Top = 0
                    PictureBox2.Top = 0
                    PictureBox1.Height = Me.ClientSize.Height
                    PictureBox1.Width = Me.ClientSize.Width
                End If
            End If
        End If

        ' The map box sits against the playfield's right edge at the Top chosen above.
        PictureBox2.Left = PictureBox1.Right - PictureBox2.Width
        ' Six 16-px buttons fill the 96 px at the bottom-right of the playfield. Example: Right =
        ' 700 gives Left values 604, 620 and so on up to 684.
        Dim kx As Integer = PictureBox1.Right - 96
        Dim ky As Integer = PictureBox1.Bottom - 16
        PictureBox3.Left = kx + 0
        PictureBox3.Top = ky
        PictureBox4.Left = kx + 16
        PictureBox4.Top = ky
        PictureBox5.Left = kx + 32
        PictureBox5.Top = ky
        PictureBox6.Left = kx + 48
        PictureBox6.Top = ky
        PictureBox7.Left = kx + 64
        PictureBox7.Top = ky
        PictureBox8.Left = kx + 80
        PictureBox8.Top = ky
    End Sub

    Private Sub MenuItem24_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem24.Click
        Me.CenterMap()
    End Sub

#Region "Invalidate Form"       ' Процедуры перерисовки участков формы

    Public Sub LabelsInvalidate()
        ' The label strip is redrawn from the origin and widened by 10 px past Con.LabelsWidth.
        Dim r As New Rectangle(0, 0, Con.LabelsWidth + 10, Con.LabelsHeight)
        Me.MyInvalidate(r)
    End Sub

    Public Sub Sound(ByVal SoundFile As String)
        ' The sound is loaded from the embedded resource named "Attribute." plus the given name
        ' plus ".wav", then passed to Sound and played.
        Dim snd As String = "Attribute." + SoundFile + ".wav"
        Dim p As New Sound(System.Reflection.Assembly.GetExecutingAssembly.GetManifestResourceStream(snd))
        p.Play()
    End Sub

    ''' <summary>
    ''' Marks the square of (2 × rad + 1) cells centred on the character, shifted by the MapX and
    ''' MapY scroll. The hero takes its radius from Con.ActiveFire, so one must be set. Example:
    ''' UnitSize 16, scroll 0, X 10, Y 5 and rad 2 give Left 128, Top 48 and an 80 by 80 area.
    ''' </summary>
    Public Sub FireInvalidate(ByVal Character As Characters)
        Dim rad As Integer
        If TypeOf Character Is Hero Then
            rad = Con.ActiveFire.Radius
        Else
            rad = Character.Radius
        End If
        If TypeOf Character Is Hero Then
            Dim r As New Rectangle((Con.MapX * Con.UnitSize) + (Character.X - rad) * Con.UnitSize, (Con.MapY * Con.UnitSize) + (Character.Y - rad) * Con.UnitSize, Con.UnitSize * (rad * 2 + 1), Con.UnitSize * (rad * 2 + 1))
            Me.MyInvalidate(r)
        End If
        ' Other characters are redrawn here only when their radius is above 1 and their cell is
        ' visible.
        If (Not TypeOf Character Is Hero) And rad > 1 And Con.MapVisible(Character.X, Character.Y) Then
            Dim r As New Rectangle((Con.MapX * Con.UnitSize) + (Character.X - rad) * Con.UnitSize, (Con.MapY * Con.UnitSize) + (Character.Y - rad) * Con.UnitSize, Con.UnitSize * (rad * 2 + 1), Con.UnitSize * (rad * 2 + 1))
            Me.MyInvalidate(r)
        End If
    End Sub

    ''' <summary>
    ''' After a move left, the old cell is X + 1. The redraw is two cells wide starting at X, and it
    ''' runs if either the old or the new cell is visible. Example: UnitSize 16, scroll 0 and X 4
    ''' give Left 64 and Width 32.
    ''' </summary>
    Public Sub CharMoveLeftInvalidate(ByVal CurChar As Characters)
        If AtScreen(CurChar.X, CurChar.Y) And (Con.MapVisible(CurChar.X + 1, CurChar.Y) Or Con.MapVisible(CurChar.X, CurChar.Y)) Then
            ' While attacking with a radius above 1, the attack square is widened by one cell
            ' toward the old position, so both the old and the new attack areas are cleared.
            If CurChar.IsAttack And CurChar.Radius > 1 Then
                Dim r As New Rectangle((Con.MapX * Con.UnitSize) + (CurChar.X - CurChar.Radius) * Con.UnitSize, (Con.MapY * Con.UnitSize) + (CurChar.Y - CurChar.Radius) * Con.UnitSize, Con.UnitSize * (CurChar.Radius * 2 + 1 + 1), Con.UnitSize * (CurChar.Radius * 2 + 1))
                Me.MyInvalidate(r)
            Else
                Dim r As New Rectangle((Con.MapX * Con.UnitSize) + CurChar.X * Con.UnitSize, (Con.MapY * Con.UnitSize) + CurChar.Y * Con.UnitSize, Con.UnitSize * (2), Con.UnitSize)
                Me.MyInvalidate(r)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Mirrors the left move: the old cell is X - 1, so both rectangles start one cell further
    ''' left.
    ''' </summary>
    Public Sub CharMoveRightInvalidate(ByVal CurChar As Characters)
        If AtScreen(CurChar.X, CurChar.Y) And (Con.MapVisible(CurChar.X - 1, CurChar.Y) Or Con.MapVisible(CurChar.X, CurChar.Y)) Then
            If CurChar.IsAttack And CurChar.Radius > 1 Then
                Dim r As New Rectangle((Con.MapX * Con.UnitSize) + (CurChar.X - 1 - CurChar.Radius) * Con.UnitSize, (Con.MapY * Con.UnitSize) + (CurChar.Y - CurChar.Radius) * Con.UnitSize, Con.UnitSize * (CurChar.Radius * 2 + 1 + 1), Con.UnitSize * (CurChar.Radius * 2 + 1))
                Me.MyInvalidate(r)
            Else
                Dim r As New Rectangle((Con.MapX * Con.UnitSize) + (CurChar.X - 1) * Con.UnitSize, (Con.MapY * Con.UnitSize) + CurChar.Y * Con.UnitSize, Con.UnitSize * 2, Con.UnitSize)
                Me.MyInvalidate(r)
            End If
        End If
    End Sub

    ''' <summary>
    ''' After a move up, the old cell is Y + 1, so the area is one cell taller, extending downward.
    ''' </summary>
    Public Sub CharMoveUpInvalidate(ByVal CurChar As Characters)
        If AtScreen(CurChar.X, CurChar.Y) And (Con.MapVisible(CurChar.X, CurChar.Y + 1) Or Con.MapVisible(CurChar.X, CurChar.Y)) Then
            If CurChar.IsAttack And CurChar.Radius > 1 Then
                Dim r As New Rectangle((Con.MapX * Con.UnitSize) + (CurChar.X - CurChar.Radius) * Con.UnitSize, (Con.MapY * Con.UnitSize) + (CurChar.Y - CurChar.Radius) * Con.UnitSize, Con.UnitSize * (CurChar.Radius * 2 + 1), Con.UnitSize * (CurChar.Radius * 2 + 1 + 1))
                Me.MyInvalidate(r)
            Else
                Dim r As New Rectangle((Con.MapX * Con.UnitSize) + (CurChar.X * Con.UnitSize), (Con.MapY * Con.UnitSize) + CurChar.Y * Con.UnitSize, Con.UnitSize, Con.UnitSize * 2)
                Me.MyInvalidate(r)
            End If
        End If
    End Sub

    ''' <summary>
    ''' After a move down, the old cell is Y - 1, so the area starts one row higher and is one cell
    ''' taller.
    ''' </summary>
    Public Sub CharMoveDownInvalidate(ByVal CurChar As Characters)
        If AtScreen(CurChar.X, CurChar.Y) And (Con.MapVisible(CurChar.X, CurChar.Y - 1) Or Con.MapVisible(CurChar.X, CurChar.Y)) Then
            If CurChar.IsAttack And CurChar.Radius > 1 Then
                Dim r As New Rectangle((Con.MapX * Con.UnitSize) + (CurChar.X - CurChar.Radius) * Con.UnitSize, (Con.MapY * Con.UnitSize) + (CurChar.Y - 1 - CurChar.Radius) * Con.UnitSize, Con.UnitSize * (CurChar.Radius * 2 + 1), Con.UnitSize * (CurChar.Radius * 2 + 1 + 1))
                Me.MyInvalidate(r)
            Else
                Dim r As New Rectangle((Con.MapX * Con.UnitSize) + CurChar.X * Con.UnitSize, (Con.MapY * Con.UnitSize) + (CurChar.Y - 1) * Con.UnitSize, Con.UnitSize, Con.UnitSize * 2)
                Me.MyInvalidate(r)
            End If
        End If
    End Sub

#End Region 'Invalidate Form

    ''' <summary>
    ''' Places a 7 by 7 stepped pyramid inside three rings of walls and fill at a random spot. px is
    ''' 5 plus Next(L - 16), which gives 5 to L - 12, so the outer ring at px + 9 stays inside the
    ''' map. Example: with L = 40, px is 5 to 28 and the ring reaches at most 37. py also uses
    ''' GetLength(0).
    ''' </summary>
    Public Sub Pyramid1()
        Dim i, j As Integer
        Dim Num As Integer
        Dim IPY As Inpyr
        Dim px, py As Integer
        Dim ph As Integer
        Dim pw As Integer = 7

        ph = pw
        px = 5 + Con.myRnd.Next(Con.Map.GetLength(0) - pw - 9)
        py = 5 + Con.myRnd.Next(Con.Map.GetLength(0) - ph - 9)

        Dim pc As New pyrc
        Dim pcc As New pyrcc
        Dim pgb As New pyrgb
        Dim pgt As New pyrgt
        Dim plb As New pyrlb
        Dim plt As New pyrlt
        Dim prb As New pyrrb
        Dim prt As New pyrrt
        Dim pvl As New pyrvl
        Dim pvr As New pyrvr
        Dim DW2 As New Dwall2
        Dim Dw1 As New Dwall

        'Replace With terrain
        For j = py - 3 To py + ph + 2
            For i = px - 3 To px + pw + 2
                ' The whole 13 by 13 area, including the outer ring, is marked visible.
                Con.MapVisible(i, j) = True
            Next
        Next

        ' Ring 2 is built with Dw1 on its side columns and DW2 on its top and bottom rows. The row
        ' assignment comes second in each pass, so all four corners end up as DW2 until the top
        ' two are reset below.
        For j = py - 2 To py + ph + 1
            For i = px - 2 To px + pw + 1
                If i = px - 2 Or i = px + pw + 1 Then Con.Map(i, j) = Dw1
                If j = py - 2 Or j = py + ph + 1 Then
                    Con.Map(i, j) = DW2
                    Con.Map(px - 1, j) = DW2
                End If
            Next
        Next
        Con.Map(px - 2, py - 2) = Dw1
        Con.Map(px + pw + 1, py - 2) = Dw1
        ' Rings 1 and 3 are filled with a single Inpyr instance, and every cell of a given kind
        ' holds the same object.
        IPY = New Inpyr
        For j = py - 1 To py + ph
            For i = px - 1 To px + pw
                If i = px - 1 Or i = px + pw Then Con.Map(i, j) = IPY
                If j = py - 1 Or j = py + ph Then
                    Con.Map(i, j) = IPY
                    Con.Map(px - 1, j) = IPY
                End If
            Next
        Next
        For j = py - 3 To py + ph + 2
            For i = px - 3 To px + pw + 2
                If i = px - 3 Or i = px + pw + 2 Then Con.Map(i, j) = IPY
                If j = py - 3 Or j = py + ph + 2 Then
                    Con.Map(i, j) = IPY
                    Con.Map(px - 1, j) = IPY
                End If
            Next
        Next
        ' ph / 2 - 0.5 is 3 for ph = 7, so the middle cell of ring 2's east side becomes IPY and
        ' the cell above it becomes DW2.
        Con.Map(px + pw + 1, py + ph / 2 - 0.5) = IPY
        Con.Map(px + pw + 1, py + ph / 2 - 0.5 - 1) = DW2
        '####################################################################
        For Num = 0 To 2
            ' Three nested layers of 7, 5 and 3 cells are drawn, each one cell further in. Each
            ' layer uses pc for its top row, prb for its bottom row with pgb at the right end, pvr
            ' for its side columns and pcc inside. Inner layers overwrite the outer layers'
            ' interiors.
            For j = Num To ph - 1 - Num
                For i = Num To pw - 1 - Num
                    If j = ph - 1 - Num And i <> pw - 1 - Num Then
                        Con.Map(px + i, py + j) = prb
                    ElseIf j = ph - 1 - Num And i = pw - 1 - Num Then
                        Con.Map(px + i, py + j) = pgb
                    ElseIf j = Num Then
                        Con.Map(px + i, py + j) = pc
                    Else : If i = Num Or i = pw - 1 - Num Then
                            Con.Map(px + i, py + j) = pvr
                        Else : Con.Map(px + i, py + j) = pcc
                        End If
                    End If

                    ' The top-right corner of each layer is set to prt after the row and column
                    ' rules have run.
                    If i = pw - 1 - Num And j = Num Then
                        Con.Map(px + i, py + j) = prt
                    End If
                Next
            Next
        Next

        ' The cell at (px + 2, py + 3) was given pvr by the innermost layer and is overwritten
        ' with pcc.
        Con.Map(px + 2, py + ph - 1 - 2 - 1) = pcc
        ' The active quest is placed only when none is held and its index is within Quests. -100
        ' marks no quest and stops here, leaving the pyramid without one.
        If Con.HaveQuest = False And Con.NumActiveQuest <= Con.Quests.GetUpperBound(0) Then
            If Con.NumActiveQuest = -100 Then Exit Sub

            ' The quest sits at (px + 7, py + 3), on ring 1 next to the opening, and records IPY
            ' as the object under it.
            Con.Map(px + pw, py + ph / 2 - 0.5) = Con.Quests(Con.NumActiveQuest)
            Con.Quests(Con.NumActiveQuest).UnderObject = IPY
        End If

    End Sub

    Public Sub PicBoxBackImage()
        Dim k As Integer = Con.TileSize
        Dim bmp As Bitmap = Nothing
        Dim g As Graphics = Nothing
        Dim X, Y As Integer
        Dim r As Rectangle
        ' The bitmap matches the primary screen working area, not the picture box.
        r = System.Windows.Forms.Screen.PrimaryScreen.WorkingArea
        bmp = New Bitmap(r.Width, r.Height)

        g = Graphics.FromImage(bmp)
        For Y = 0 To bmp.Height Step Con.UnitSize
            For X = 0 To bmp.Width Step Con.UnitSize
                r = New Rectangle(X, Y, Con.UnitSize, Con.UnitSize)
                ' Each cell draws the whole TileSize by TileSize source image scaled to UnitSize,
                ' using Con.m_mattr. The loops include the last edge value, so a partial tile at
                ' the border is clipped.
                g.DrawImage(GetImageByObject(Con.DefaultBackObject), r, 0, 0, k, k, GraphicsUnit.Pixel, Con.m_mattr)
            Next
        Next
        g.Dispose()
        PictureBox1.Image = bmp

    End Sub

    Private Sub PictureBox5_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles PictureBox5.MouseUp
        ' The arrow buttons set a key flag on mouse release. None of these handlers clears the
        ' flag.
        Con.KeyLeftPress = True
    End Sub

    Private Sub PictureBox6_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles PictureBox6.MouseUp
        Con.KeyRightPress = True
    End Sub

    Private Sub PictureBox7_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles PictureBox7.MouseUp
        Con.KeyUpPress = True
    End Sub

    Private Sub PictureBox8_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles PictureBox8.MouseUp
        Con.KeyDownPress = True
    End Sub


    ''' <summary>
    ''' Firing starts on press. Sound, attack state, FireTimer and the redraw start only if no
    ''' attack is already running. FireInvalidate needs Con.ActiveFire to be set.
    ''' </summary>
    Private Sub PictureBox3_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles PictureBox3.MouseDown
        If Con.myHero.IsAttack = False Then
            Sound("hfire")
            Con.myHero.IsAttack = True
            FireTimer.Enabled = True
            FireInvalidate(Con.myHero)
        End If
    End Sub

    Private Sub PictureBox3_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles PictureBox3.MouseUp
    End Sub

    Private Sub PictureBox4_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles PictureBox4.MouseUp
        ' Magic is used when the button is released, unlike fire, which starts when it is pressed.
        UseMagic()
    End Sub

    Function isWinCE()
        'Режим WinCE - determining WinCE
        If Environment.OSVersion.Platform = PlatformID.WinCE Then Return True
        Return False
    End Function

    Function isHPC()
        'Режим HPC - determining HPC or full-size PocketPC
        If System.Windows.Forms.Screen.PrimaryScreen.WorkingArea.Width >= 480 Then Return True
        Return False
    End Function
#Region "Invalidate Label"
    ''' <summary>
    ''' An all-zero rectangle means the whole picture box. Otherwise Con.InvalidateRect holds r only
    ''' for the Invalidate call and is then set back to InvAllRect.
    ''' </summary>
    Sub MyInvalidate(ByVal r As Rectangle)
        If (r.Top = 0 And r.Left = 0 And r.Width = 0 And r.Height = 0) Then
            Con.InvalidateRect = InvAllRect
            Me.PictureBox1.Invalidate()
        Else
            Con.InvalidateRect = r
            Me.PictureBox1.Invalidate(r)
            Con.InvalidateRect = InvAllRect
        End If
    End Sub
#End Region 'Invalidate Label
End Class
