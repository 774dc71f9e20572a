' Represents a creature on the shared grid Con.Map. A move first checks and commits the new X and
' Y through SetPositionC, then puts back the tile it stood on, keeps the target cell's content as
' UnderObject and writes itself into that cell. A target cell with negative LifeEnergy drains that
' much from the mover. Attack hits Con.myHero when within Radius and the creature is an Enemy.
Option Strict Off
Public Class Characters : Inherits Unit

    Public IsMoving As Boolean
    Public Dead As Boolean

    ''' <summary>
    ''' Attack reach in cells, measured as the larger of the horizontal and vertical distance.
    ''' </summary>
    Public Radius As Integer
    Public Power As Integer
    Public Streight As Integer
    Public IsAttack As Boolean
    Public MaxLifeEnergy As Integer
    Public Vision As Integer
    Public Agression As Single
    Public Shield As Single
    Public Objects() As Objects
    Public Experience As Double
    Public Enum RotateC
        Left = 0
        Right = 1
        Up = 2
        Down = 3
    End Enum
    Public Rotate As RotateC
    Public RotateOld As RotateC

    Private myMoveEnergy, myLifeEnergy As Integer
    ''' <summary>
    ''' Negative values are stored as 0, so costs and damage never push energy below zero.
    ''' </summary>
    Public Overrides Property MoveEnergy() As Integer
        Get
            Return myMoveEnergy
        End Get
        Set(ByVal Value As Integer)
            If Value < 0 Then
                myMoveEnergy = 0
            Else
                myMoveEnergy = Value
            End If
        End Set
    End Property
    Public Overrides Property LifeEnergy() As Integer
        Get
            Return myLifeEnergy
        End Get
        Set(ByVal Value As Integer)
            If Value < 0 Then
                myLifeEnergy = 0
            Else
                myLifeEnergy = Value
            End If
        End Set
    End Property
    Public Sub New()
        Moveable = True
        InMove = False
        CanTake = False
        IsMoving = False
        Enemy = False
        Dead = False
        Agression = 0.5
        Shield = 0
        Vision = 1
        Radius = 1
    End Sub

    ''' <summary>
    ''' With Radius 1 all eight neighbouring cells are in reach, because only the larger of |dx| and
    ''' |dy| counts. The result is kept in IsAttack and also returned.
    ''' </summary>
    Public Function Attack()
        IsAttack = False

        Dim Ret As Integer
        Dim Rx As Integer
        Dim Ry As Integer
        Rx = Math.Abs(Con.myHero.X - X)
        Ry = Math.Abs(Con.myHero.Y - Y)
        Ret = Math.Max(Rx, Ry)
        If Ret <= Radius And Enemy Then
            If Not Con.ActiveShield Is Nothing Then
                ' The hero loses Power plus the shield's Power, and only when that sum is
                ' positive: Power 5 with shield Power -3 takes 2, while Power 2 with the same
                ' shield does nothing.
                If Power > 0 - Con.ActiveShield.Power Then
                    Con.myHero.LifeEnergy = Con.myHero.LifeEnergy - Power + (0 - Con.ActiveShield.Power)
                End If
            Else
                Con.myHero.LifeEnergy = Con.myHero.LifeEnergy - Power
            End If
            IsAttack = True
        Else
            IsAttack = False
        End If
        Return IsAttack
    End Function

    Public Sub Sound(ByVal SoundFile As String)
        Dim F As String
        ' Sounds are embedded resources named "Attribute.<name>.wav".
        F = "Attribute." + SoundFile + ".wav"
        Dim MusicStream As New Sound(Reflection.Assembly.GetExecutingAssembly.GetManifestResourceStream(F))
        MusicStream.Play()
    End Sub


    ''' <summary>
    ''' Accepts only a Unit cell with InMove True whose coordinates are strictly between 0 and
    ''' GetUpperBound(0), so the outer ring is never entered. X and Y change here, before the caller
    ''' touches the map.
    ''' </summary>
    Public Function SetPositionC(ByVal SetX As Integer, ByVal SetY As Integer) As Boolean
        If TypeOf Con.Map(SetX, SetY) Is Unit Then
            If Con.Map(SetX, SetY).InMove And SetX > 0 And SetY > 0 And SetX < Con.Map.GetUpperBound(0) And SetY < Con.Map.GetUpperBound(0) Then
                X = SetX
                Y = SetY
                Return True
            Else
                Return False
            End If
        Else
            Return False
        End If

    End Function

    Public Function MoveRight()
        If SetPositionC(X + 1, Y) Then
            Rotate = RotateC.Right
            ' X already holds the new column, so X - 1 is the cell just left, which gets back the
            ' saved tile.
            Con.Map(X - 1, Y) = UnderObject
            UnderObject = Con.Map(X, Y)
            ' Example: 50 LifeEnergy stepping onto Fire (-70) gives -20, stored as 0.
            If UnderObject.LifeEnergy < 0 Then
                LifeEnergy = LifeEnergy + UnderObject.LifeEnergy
            End If
            Con.Map(X, Y) = Me
            IsMoving = False
            ' A refused move falls through, returning Nothing and leaving Rotate unchanged.
            Return True
        End If
    End Function

    Public Function MoveUp()
        If SetPositionC(X, Y - 1) Then
            Rotate = RotateC.Up
            Con.Map(X, Y + 1) = UnderObject
            UnderObject = Con.Map(X, Y)
            If UnderObject.LifeEnergy < 0 Then
                LifeEnergy = LifeEnergy + UnderObject.LifeEnergy
            End If
            Con.Map(X, Y) = Me
            IsMoving = False
            Return True
        End If
    End Function

    Public Function MoveLeft()
        If SetPositionC(X - 1, Y) Then
            Rotate = RotateC.Left
            Con.Map(X + 1, Y) = UnderObject
            UnderObject = Con.Map(X, Y)
            If UnderObject.LifeEnergy < 0 Then
                LifeEnergy = LifeEnergy + UnderObject.LifeEnergy
            End If
            Con.Map(X, Y) = Me
            IsMoving = False
            Return True
        End If
    End Function

    Public Function MoveDown()
        If SetPositionC(X, Y + 1) Then
            Rotate = RotateC.Down
            Con.Map(X, Y - 1) = UnderObject
            UnderObject = Con.Map(X, Y)
            If UnderObject.LifeEnergy < 0 Then
                LifeEnergy = LifeEnergy + UnderObject.LifeEnergy
            End If
            Con.Map(X, Y) = Me
            IsMoving = False
            Return True
        End If
    End Function

End Class
