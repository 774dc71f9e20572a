' Holds the game's shared state in one instance reached through MainForm.Con: the hero, the 70 by
' 70 map of units with a parallel visibility grid, quests, selection, key flags and settings. Four
' properties keep the scroll window consistent. MapX and MapY are non-positive tile offsets of the
' map on screen, and EndX and EndY are the last screen column and row in use. Each setter clamps
' its value against the other pair. The setters read MainForm.Con rather than Me, so they act on
' that shared instance.
Option Strict On
Public Class Constants

    'Объекты
    Public myHero As Hero
    Public WinCE As Boolean
    Public m_mattr As New System.Drawing.Imaging.ImageAttributes
    Public myRnd As New Random

    Public World(,) As Integer = New Integer(2, 0) {}
    Public WorldX As Integer
    Public WorldY As Integer
    Public RandValue As Integer
    Public CityName As String
    Public History As String
    Public InvalidateRect As Rectangle
    Public LastMessage As String
    
    Public RegCode As String = "2576"
    Public HaveQuest As Boolean
    Public NumActiveQuest As Integer
    
    'Setting
    Public ActiveFire As ObjectFire
    Public ActiveShield As ObjectShield
    Public ActiveMagic As ObjectMagic
    Public KeyDownPress As Boolean
    Public KeyUpPress As Boolean
    Public KeyRightPress As Boolean
    Public KeyLeftPress As Boolean
    Public SelectedObject As Objects
    Public NumSelectedObject As Integer
    Public SelectedObjectShop As Objects
    Public NumSelectedObjectShop As Integer
    Public ShowMap As Boolean = False
    Public SoundOn As Boolean = False
    Public ButtonsOn As Boolean = True
    Public Money As Integer = 0
    Public Experience As String() = New String() {"Magus", "A-Magus", "BF-Magus", "CC-Magus", "H-Magus", "HM-Magus", "GT-Magus"}
    Public VisibleAll As Boolean = False
    Public Registred As Boolean = False
    Public Quests() As QuestsClass
    'Sys
    Public NewGame As Boolean
    Public FirstMap As Boolean
    Public ActiveGame As Boolean
    Public EnemyCount As Integer
    'map
    Public AppName As String = "Attribute Quest 0.50 beta"
    ''' <summary>
    ''' Indices run 0 to 69; MapVisible has the same shape and records which cells have been
    ''' revealed.
    ''' </summary>
    Public Map(69, 69) As Unit
    Public MapVisible(69, 69) As Boolean
    Public UnitSize As Integer = 32
    Public TileSize As Integer = 32
    Public Characters() As Characters
    Public MoveObjects() As Blds
    Public LabelsWidth As Integer
    Public LabelsHeight As Integer
    Public SelectX, SelectY As Integer
    Public Selected As Unit
    Public DefaultBackObject As BackObject
    Public Sub New()
        myHero = New Hero
    End Sub
    ''' <summary>
    ''' Rebuilds the quest list with exactly three entries, so NumActiveQuest must stay within 0 to
    ''' 2.
    ''' </summary>
    Public Sub FillQuests()
        ReDim Me.Quests(2)
        Quests(0) = New Quest1
        Quests(1) = New Quest2
        Quests(2) = New Quest3
    End Sub
    Public Property EndX() As Integer
        Get
            Return myEndX
        End Get
        Set(ByVal Value As Integer)
            ' Caps EndX at the screen column where map column 69 lands, which is 69 plus MapX;
            ' with MapX at -10 the cap is 59.
            If Value > MainForm.Con.Map.GetLength(0) - 1 + MainForm.Con.MapX Then
                myEndX = MainForm.Con.Map.GetLength(0) - 1 + MainForm.Con.MapX
            Else
                myEndX = Value
            End If
        End Set
    End Property
    Public Property EndY() As Integer
        Get
            Return myEndY
        End Get
        Set(ByVal Value As Integer)
            If Value > MainForm.Con.Map.GetLength(0) - 1 + MainForm.Con.MapY Then
                myEndY = MainForm.Con.Map.GetLength(0) - 1 + MainForm.Con.MapY
            Else
                myEndY = Value
            End If
        End Set
    End Property
    Public Property MapX() As Integer
        Get
            Return myMapX
        End Get
        Set(ByVal Value As Integer)
            ' Stops scrolling past the far edge. With EndX at 20, a Value of -60 gives 70 - 60 =
            ' 10, which does not exceed 20, so the offset becomes 20 - 69 = -49. That is the
            ' lowest offset that still fills the screen up to EndX.
            If MainForm.Con.Map.GetLength(0) + Value <= MainForm.Con.EndX Then
                myMapX = -1 * (MainForm.Con.Map.GetLength(0) - EndX - 1)
            Else
                myMapX = Value
            End If
            ' Positive offsets are forced to 0, so the map never starts to the right of the first
            ' screen column.
            If Value > 0 Then
                myMapX = 0
            End If
        End Set
    End Property
    Public Property MapY() As Integer
        Get
            Return myMapY
        End Get
        Set(ByVal Value As Integer)
            If MainForm.Con.Map.GetLength(0) + Value <= MainForm.Con.EndY Then
                myMapY = -1 * (MainForm.Con.Map.GetLength(0) - EndY - 1)
            Else
                myMapY = Value
            End If
            If Value > 0 Then
                myMapY = 0
            End If
        End Set
    End Property
    'Fields
    Private myEndX As Integer
    Private myEndY As Integer
    Private myMapX As Integer
    Private myMapY As Integer
End Class
