' Builds game content for MainForm. Water carves a random river of Water tiles into Con.Map,
' AddCharacter scatters new enemies onto open cells and appends them to Con.Characters, and
' GetObjByNum rebuilds an item from the code held in its Number field. Timer handlers run once per
' enabling: they clear a pending message or the hero's attack state and invalidate the affected
' screen area. The Objects hierarchy defines the items: the base constructor sets pick-up
' defaults, and each subclass sets its description, stats, price and Number code.
Option Strict Off
Option Explicit On 
Imports System.Xml.XPath
Imports System.Media
Imports System.Drawing.Imaging
Partial Public Class MainForm
    Inherits System.Windows.Forms.Form
    'Water creation
    Sub Water()
        ' One Water instance is reused for every river cell, so all river tiles share the same
        ' object.
        Dim Water1 As New Water
        Dim RiverX As Integer
        Dim RunEnd As Integer
        Dim Length As Integer
        Dim RandWay As Integer
        Dim I As Integer
        Dim J As Integer
        Dim StepLen As Integer
        Dim RiverY As Integer
        RiverY = 0
        ' Next(ub - 2) gives 0 to ub - 3, so the river starts at a first index of 1 to ub - 2,
        ' clear of both edges; RiverY is the position along the second index and starts at 0.
        RiverX = 1 + Con.myRnd.Next(Con.Map.GetUpperBound(0) - 2)
        Length = 3
        ' Random walk: RandWay 1 extends the river forward along the first index, 2 along the
        ' second index, and 3 back along the first index. Only a RandWay 2 step that brings RiverY
        ' to the upper bound ends the loop.
        Do
            RandWay = 1 + Con.myRnd.Next(4)
            If RandWay = 1 Then
                ' StepLen is 1 to Length (1 to 3). Example: RiverX 5, StepLen 2 fills 5 to 7 on the
                ' current row, and RiverX becomes 7.
                StepLen = 1 + Con.myRnd.Next(Length)
                RunEnd = RiverX + StepLen
                If RunEnd > Con.Map.GetUpperBound(0) Then RunEnd = Con.Map.GetUpperBound(0)
                I = RiverY
                For J = RiverX To RunEnd
                    Con.Map(J, I) = Water1
                Next J
                ' The cursor stays on the last filled cell, so the next run starts there and the
                ' river has no gaps.
                RiverX = RunEnd
            End If
            If RandWay = 2 Then
                StepLen = 1 + Con.myRnd.Next(Length)
                RunEnd = RiverY + StepLen
                If RunEnd > Con.Map.GetUpperBound(0) Then RunEnd = Con.Map.GetUpperBound(0)
                J = RiverX
                For I = RiverY To RunEnd
                    Con.Map(J, I) = Water1
                Next I
                RiverY = RunEnd
                If RiverY >= Con.Map.GetUpperBound(0) Then Exit Do
            End If
            If RandWay = 41 Then
                StepLen = 1 + Con.myRnd.Next(Length)
                RunEnd = RiverY - StepLen
                If RunEnd < 0 Then RunEnd = 0
                J = RiverX
                For I = RiverY To RunEnd Step -1
                    Con.Map(J, I) = Water1
                Next I
                RiverY = RunEnd

            End If
            If RandWay = 3 Then
                StepLen = 1 + Con.myRnd.Next(Length)
                ' This mirrors the forward run. For example, RiverX 2 with StepLen 3 gives RunEnd
                ' -1, which is clamped to 0, so cells 2, 1 and 0 are filled.
                RunEnd = RiverX - StepLen
                If RunEnd < 0 Then RunEnd = 0
                I = RiverY
                For J = RiverX To RunEnd Step -1
                    Con.Map(J, I) = Water1
                Next J
                RiverX = RunEnd
            End If
        Loop
    End Sub
    ''' <summary>
    ''' Maps an item code to a new instance whose constructor sets the same code in Number (Gold 0
    ''' through Magic4 11), so a stored Number can be turned back into an item. Each call builds a
    ''' fresh object, so random stats are rolled again. A code of -100 or any other unmatched code
    ''' returns Nothing.
    ''' </summary>
    Public Function GetObjByNum(ByVal Num As Integer) As Object
        If Num = -100 Then
            GetObjByNum = Nothing
        End If
        If Num = 0 Then
            GetObjByNum = New Gold
        End If
        If Num = 1 Then
            GetObjByNum = New Life
        End If
        If Num = 2 Then
            GetObjByNum = New Pill
        End If
        If Num = 3 Then
            GetObjByNum = New Magic
        End If
        If Num = 4 Then
            GetObjByNum = New Ammo1
        End If
        If Num = 5 Then
            GetObjByNum = New Ammo2
        End If
        If Num = 6 Then
            GetObjByNum = New Ammo3
        End If
        If Num = 7 Then
            GetObjByNum = New Shield1
        End If
        If Num = 8 Then
            GetObjByNum = New Magic1
        End If
        If Num = 9 Then
            GetObjByNum = New Magic2
        End If
        If Num = 10 Then
            GetObjByNum = New Magic3
        End If
        If Num = 11 Then
            GetObjByNum = New Magic4
        End If
    End Function
    'Add new characters to map
    Sub AddCharacter(ByVal AddChar As Characters)
        Dim NewObjects As Characters
        Dim I As Integer
        Dim NewX As Integer
        Dim NewY As Integer
        For I = 1 To 3 + Con.myHero.Experience * 2
            ' Next(length - 3) + 1 gives 1 to length - 3, which keeps new characters away from the
            ' map borders.
            NewX = 1 + Con.myRnd.Next(Con.Map.GetLength(0) - 3)
            NewY = 1 + Con.myRnd.Next(Con.Map.GetLength(0) - 3)
            ' A cell qualifies if its object allows entry (InMove) and is not a quest object. And
            ' evaluates both sides, so every chosen cell must hold an object.
            If Con.Map(NewX, NewY).InMove = True And TypeOf Con.Map(NewX, NewY) IsNot QuestsClass Then
                If TypeOf AddChar Is Enemy1 Then NewObjects = New Enemy1
                If TypeOf AddChar Is Enemy2 Then NewObjects = New Enemy2
                If TypeOf AddChar Is Enemy3 Then NewObjects = New Enemy3
                If TypeOf AddChar Is Enemy4 Then NewObjects = New Enemy4
                If TypeOf AddChar Is Enemy5 Then NewObjects = New Enemy5
                If TypeOf AddChar Is Enemy6 Then NewObjects = New Enemy6
                NewObjects.Rotate = Characters.RotateC.Right
                NewObjects.X = NewX
                NewObjects.Y = NewY
                ' The displayed object is kept in UnderObject before the character replaces it in
                ' Con.Map; AddChar itself serves only as a type template.
                NewObjects.UnderObject = Con.Map(NewX, NewY)
                Con.Map(NewX, NewY) = NewObjects
                ' ReDim Preserve grows Con.Characters by one slot and keeps the existing entries.
                ' The new character goes into that last index.
                ReDim Preserve Con.Characters(Con.Characters.GetLength(0))
                Con.Characters(Con.Characters.GetLength(0) - 1) = NewObjects
            Else
                I = I - 1
            End If
        Next I
    End Sub
#Region "Messages and Animation"
    ''' <summary>
    ''' A pending message is copied and cleared so it is handled only once, then its area is
    ''' invalidated and the timer stops. If no message is pending, the timer keeps ticking.
    ''' </summary>
    Private Sub MessageTimer_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MessageTimer.Tick
        Dim T As String
        If Con.LastMessage <> "" Then
            T = Con.LastMessage
            Con.LastMessage = ""
            MessageInvalidate(T)
            MessageTimer.Enabled = False
        End If
    End Sub
    'Draw message
    Sub MessageInvalidate(ByVal t As String)
        Dim F As New Font("Arial", 10, FontStyle.Regular)
        Dim M As New Bitmap(1, 1)
        Dim Gr As Graphics
        Gr = Graphics.FromImage(M)
        Dim R As Rectangle
        Dim W As Integer
        Dim h As Integer
        ' A 1x1 bitmap supplies a Graphics object only for measuring. The rectangle is centred in
        ' PictureBox1: a box 400 wide with text 100 wide gives left 150 and width 103 with the
        ' 3-pixel margin.
        Dim IW As Integer = (PictureBox1.Width - Gr.MeasureString(t, F).Width) / 2
        Dim IH As Integer = (PictureBox1.Height - Gr.MeasureString(t, F).Height) / 2
        W = Gr.MeasureString(t, F).Width + 3
        h = Gr.MeasureString(t, F).Height + 3
        R = New Rectangle(IW, IH, W, h)
        PictureBox1.Invalidate(R)
    End Sub
    'Draw fire
    Private Sub FireTimer_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles FireTimer.Tick
        ' The attack flag is cleared before the hero is passed to FireInvalidate, and the timer
        ' then disables itself.
        Con.myHero.IsAttack = False
        FireInvalidate(Con.myHero)
        FireTimer.Enabled = False
    End Sub
#End Region
    Private Sub RegTimer_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RegTimer.Tick
        If Con.Registred = False Then MessageBox.Show(Strings.NotRegistred, Con.AppName)
    End Sub
    Private Sub MenuItem18_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem18.Click
        ' The Register dialog opens modally only while unregistered; otherwise an
        ' already-registered notice appears.
        If Con.Registred = False Then
            Dim FormReg As New Register
            FormReg.ShowDialog()
        Else : MessageBox.Show(Strings.RegAlready, Con.AppName)
        End If
    End Sub
    Private Sub MenuItem16_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem16.Click
        Dim FormHelp As New Help
        FormHelp.ShowDialog()
    End Sub
End Class
'All physic objects
#Region "Objects"
''' <summary>
''' Base type for every collectable item. Number is the code that GetObjByNum maps back to a class,
''' and Money is the item's price or gold value.
''' </summary>
Public Class Objects
    Inherits Unit
    Public Weight As Integer
    Public Radius As Integer
    Public Power As Integer
    Public Experience As Double
    Public Money As Integer
    Public LongDescription As String
    Public UseCount As Integer
    Public Shared ShopObjects() As Objects
    Public Shared ShopObjectsCurrent As ArrayList
    Public Number As Integer
    Public Sub New()
        MyBase.New()
        ' By default, items stay put, can be stepped onto (AddCharacter also requires InMove) and
        ' can be picked up.
        Me.Moveable = False
        Me.InMove = True
        Me.CanTake = True
        Radius = 0
        Power = 0
        Experience = 0
        Money = 0
        Weight = 0
        ' Subclasses that set no UseCount keep -100, for example the pills, weapons, Shield1 and
        ' Magic3.
        Me.UseCount = -100
        Me.MagicEnergy = 0
    End Sub
End Class
    Public Class ObjectShield
        Inherits Objects
        Public Sub New()
            MyBase.New()
        End Sub
    End Class
    Public Class ObjectFire
        Inherits Objects
        Public Sub New()
            MyBase.New()
        End Sub
    End Class
    Public Class ObjectMagic
        Inherits Objects
        Public Sub New()
            MyBase.New()
        End Sub
    End Class
    Public Class ObjectPill
        Inherits Objects
        Public Sub New()
            MyBase.New()
        End Sub
    End Class
#Region "Pills&Trash"
    Public Class Gold
        Inherits ObjectPill
        Public Sub New()
            MyBase.New()
            Me.Description = "Золото"
            ' Rnd returns a value from 0 up to but not including 1, and the result is rounded into
            ' Integer Money: Rnd 0.46 gives 19.6, stored as 20, for a range of 15 to 25. Rnd is
            ' separate from Con.myRnd.
            Me.Money = 15 + Rnd() * 10
            Me.Number = 0
        End Sub
    End Class
    Public Class Life
        Inherits ObjectPill
        Public Sub New()
            MyBase.New()
            Me.Description = "Источник здоровья"
            Me.LifeEnergy = 5 + Rnd() * 20
            Me.Number = 1
        End Sub
    End Class
    Public Class Pill
        Inherits ObjectPill
        Public Sub New()
            MyBase.New()
            Me.Description = "Энергия движения"
            Me.MoveEnergy = 20 + Rnd() * 80
            Me.Number = 2
        End Sub
    End Class
    Public Class Magic
        Inherits ObjectPill
        Public Sub New()
            MyBase.New()
            Me.Description = "Магическая энергия"
            Me.MagicEnergy = 20 + Rnd() * 80
            Me.Number = 3
        End Sub
    End Class
#End Region
#Region "Weapon"
    Public Class Ammo1
        Inherits ObjectFire
        Public Sub New()
            MyBase.New()
            Me.Description = "Кольцо мага"
            Me.Weight = 10
            Me.Radius = 1
            Me.Power = 8
            Me.Money = 200
            Me.LongDescription = "Наносит урон противнику на определенном расстоянии"
            Me.Number = 4
        End Sub
    End Class
    Public Class Ammo2
        Inherits ObjectFire
        Public Sub New()
            MyBase.New()
            Me.Description = "Силовое кольцо мага"
            Me.Weight = 15
            Me.Radius = 1
            Me.Power = 15
            Me.Experience = 0.6
            Me.Money = 300
            Me.LongDescription = "Наносит урон противнику на определенном расстоянии"
            Me.Number = 5
        End Sub
    End Class
    Public Class Ammo3
        Inherits ObjectFire
        Public Sub New()
            MyBase.New()
            Me.Description = "Кольцо смерти"
            Me.Weight = 20
            Me.Radius = 2
            Me.Power = 15
            Me.Experience = 0.6
            Me.Money = 850
            Me.LongDescription = "Наносит урон противнику на определенном расстоянии"
            Me.Number = 6
        End Sub
    End Class
#End Region
#Region "Shield"
    Public Class Shield1
        Inherits ObjectShield
        Public Sub New()
            MyBase.New()
            Me.Description = "Защитная брошь"
            Me.Weight = 5
            ' Only Shield1 sets a negative Power; every other item leaves it at zero or sets it
            ' positive.
            Me.Power = -1
            Me.Experience = 0
            Me.Money = 100
            Me.LongDescription = "Уменьшает урон владельца на указанное значение"
            Me.Number = 7
        End Sub
    End Class
#End Region
#Region "Magic"
    Public Class Magic1
        Inherits ObjectMagic
        Public Sub New()
            MyBase.New()
            Me.Description = "Преграда"
            Me.Weight = 5
            Me.Experience = 3
            Me.Money = 230
            Me.LongDescription = "При использовании возводит оборонительную преграду"
            Me.UseCount = 4
            Me.MagicEnergy = 10
            Me.Number = 8
        End Sub
    End Class
    Public Class Magic2
        Inherits ObjectMagic
        Public Sub New()
            MyBase.New()
            Me.Description = "Освещение"
            Me.Weight = 8
            Me.Experience = 2
            Me.Money = 410
            Me.LongDescription = "Освещает пространство вокруг владельца"
            Me.UseCount = 2
            Me.MagicEnergy = 20
            Me.Number = 9
        End Sub
    End Class
    Public Class Magic3
        Inherits ObjectMagic
        Public Sub New()
            MyBase.New()
            Me.Description = "Списки Джонатана"
            Me.Weight = 0
            Me.Experience = 0
            Me.Money = 0
            Me.LongDescription = "Найденные карательные списки Джонатана"
            ' Magic3 has no price or weight and keeps the default UseCount.
            Me.Number = 10
        End Sub
    End Class
    Public Class Magic4
        Inherits ObjectMagic
        Public Sub New()
            MyBase.New()
            Me.Description = "Жизнетворный напиток"
            Me.Weight = 3
            Me.Experience = 0
            ' The price scales with the hero's Experience when the item is created, e.g.
            ' Experience 3 gives 960. MainForm.Con.myHero must therefore exist whenever a Magic4
            ' is built, including through GetObjByNum(11).
            Me.Money = 320 * MainForm.Con.myHero.Experience
            Me.UseCount = 1
            Me.LongDescription = "При употреблении повышает жизненные силы на 30%"
            Me.Number = 11
        End Sub
    End Class
#End Region
#End Region
