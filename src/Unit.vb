''' <summary>
''' Abstract base for units on the map held in MainForm.Con.Map, carrying their flags, description,
''' footprint and status-bar values. X and Y clamp every assignment into the range given by the
''' first dimension of that map, so the map must exist before a position is set. The three energy
''' values are plain overridable pass-throughs that subclasses can intercept.
''' </summary>
Public MustInherit Class Unit
    'vlastnosti jakekoliv jednotky
    Public Moveable As Boolean
    Public CanTake As Boolean
    Public InMove As Boolean
    Public Description As String
    Public Enemy As Boolean
    Public Readable As Boolean = False
    Public UnderObject As Unit
    Public Height As Integer = 1
    Public Width As Integer = 1
    ' vlastnosti do status baru
    Private myX, myY, myMoveEnergy, myLifeEnergy, myMagicEnergy As Integer
    Public Property X() As Integer
        Get
            Return myX
        End Get
        Set(ByVal Value As Integer)
            ' With a map length of 50, setting 70 stores 49 and setting -3 stores 0; the negative
            ' check runs last and overrides the first branch.
            If Value >= MainForm.Con.Map.GetLength(0) - 1 Then
                myX = MainForm.Con.Map.GetLength(0) - 1
            Else
                myX = Value
            End If
            If Value < 0 Then
                myX = 0
            End If
        End Set
    End Property
    Public Property Y() As Integer
        Get
            Return myY
        End Get
        Set(ByVal Value As Integer)
            ' Y is bounded by the same first-dimension length as X.
            If Value >= MainForm.Con.Map.GetLength(0) - 1 Then
                myY = MainForm.Con.Map.GetLength(0) - 1
            Else
                myY = Value
            End If
            If Value < 0 Then
                myY = 0
            End If
        End Set
    End Property

    Public Overridable Property MoveEnergy() As Integer
        Get
            Return myMoveEnergy
        End Get
        Set(ByVal Value As Integer)
            myMoveEnergy = Value
        End Set
    End Property

    Public Overridable Property LifeEnergy() As Integer
        Get
            Return myLifeEnergy
        End Get
        Set(ByVal Value As Integer)
            myLifeEnergy = Value
        End Set
    End Property

    Public Overridable Property MagicEnergy() As Integer
        Get
            Return myMagicEnergy
        End Get
        Set(ByVal Value As Integer)
            myMagicEnergy = Value
        End Set
    End Property
End Class
